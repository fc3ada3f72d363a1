<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ListAccountInfo = New System.Windows.Forms.ListBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgvHolding = New System.Windows.Forms.DataGridView()
        Me.ColAccountName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSymbol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColExChange = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSettled = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColAvgCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMktValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBookValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPctOfPF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColReason = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CxtMenuHoldings = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BuyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SellToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.dgvOrderStatus = New System.Windows.Forms.DataGridView()
        Me.ColOrderAccountName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderSymbol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderExChange = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderBidAsk = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderAction = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderDuration = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColFilledInfo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColQtyFilled = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColAvgFilledPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColModify = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColCancel = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColGTDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSubmitTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderReason = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CxtMenuOrderStatus = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripModifyOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripCancelOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListBoxEvents = New System.Windows.Forms.ListBox()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvHolding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CxtMenuHoldings.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.dgvOrderStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CxtMenuOrderStatus.SuspendLayout()
        Me.SuspendLayout()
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
        Me.SplitContainer3.Panel1.Controls.Add(Me.ListAccountInfo)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer3.Size = New System.Drawing.Size(814, 1253)
        Me.SplitContainer3.SplitterDistance = 57
        Me.SplitContainer3.TabIndex = 3
        '
        'ListAccountInfo
        '
        Me.ListAccountInfo.BackColor = System.Drawing.Color.Black
        Me.ListAccountInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListAccountInfo.ForeColor = System.Drawing.Color.White
        Me.ListAccountInfo.FormattingEnabled = True
        Me.ListAccountInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListAccountInfo.Name = "ListAccountInfo"
        Me.ListAccountInfo.Size = New System.Drawing.Size(814, 57)
        Me.ListAccountInfo.TabIndex = 1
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvHolding)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(814, 1192)
        Me.SplitContainer1.SplitterDistance = 495
        Me.SplitContainer1.TabIndex = 0
        '
        'dgvHolding
        '
        Me.dgvHolding.AllowUserToAddRows = False
        Me.dgvHolding.AllowUserToDeleteRows = False
        Me.dgvHolding.AllowUserToResizeRows = False
        Me.dgvHolding.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.dgvHolding.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvHolding.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColAccountName, Me.ColSymbol, Me.ColDescription, Me.ColExChange, Me.ColStatus, Me.ColQty, Me.ColSettled, Me.ColPrice, Me.ColAvgCost, Me.ColMktValue, Me.ColBookValue, Me.ColPL, Me.ColPctOfPF, Me.ColReason})
        Me.dgvHolding.ContextMenuStrip = Me.CxtMenuHoldings
        Me.dgvHolding.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvHolding.GridColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.dgvHolding.Location = New System.Drawing.Point(0, 0)
        Me.dgvHolding.Name = "dgvHolding"
        Me.dgvHolding.RowHeadersVisible = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvHolding.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvHolding.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvHolding.Size = New System.Drawing.Size(814, 495)
        Me.dgvHolding.TabIndex = 4
        '
        'ColAccountName
        '
        Me.ColAccountName.DataPropertyName = "AccountName"
        Me.ColAccountName.HeaderText = "AccountName"
        Me.ColAccountName.Name = "ColAccountName"
        '
        'ColSymbol
        '
        Me.ColSymbol.DataPropertyName = "Symbol"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColSymbol.DefaultCellStyle = DataGridViewCellStyle2
        Me.ColSymbol.HeaderText = "Symbol"
        Me.ColSymbol.Name = "ColSymbol"
        Me.ColSymbol.Width = 50
        '
        'ColDescription
        '
        Me.ColDescription.DataPropertyName = "Description"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColDescription.DefaultCellStyle = DataGridViewCellStyle3
        Me.ColDescription.HeaderText = "Company"
        Me.ColDescription.Name = "ColDescription"
        '
        'ColExChange
        '
        Me.ColExChange.DataPropertyName = "Exchange"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColExChange.DefaultCellStyle = DataGridViewCellStyle4
        Me.ColExChange.HeaderText = "Exchange"
        Me.ColExChange.Name = "ColExChange"
        Me.ColExChange.Width = 60
        '
        'ColStatus
        '
        Me.ColStatus.DataPropertyName = "Status"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColStatus.DefaultCellStyle = DataGridViewCellStyle5
        Me.ColStatus.HeaderText = "Status"
        Me.ColStatus.Name = "ColStatus"
        Me.ColStatus.Width = 50
        '
        'ColQty
        '
        Me.ColQty.DataPropertyName = "TotalQty"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColQty.DefaultCellStyle = DataGridViewCellStyle6
        Me.ColQty.HeaderText = "Quantity"
        Me.ColQty.Name = "ColQty"
        Me.ColQty.Width = 70
        '
        'ColSettled
        '
        Me.ColSettled.DataPropertyName = "SettledQty"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColSettled.DefaultCellStyle = DataGridViewCellStyle7
        Me.ColSettled.HeaderText = "Settled"
        Me.ColSettled.Name = "ColSettled"
        Me.ColSettled.Visible = False
        Me.ColSettled.Width = 70
        '
        'ColPrice
        '
        Me.ColPrice.DataPropertyName = "MKTPrice"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColPrice.DefaultCellStyle = DataGridViewCellStyle8
        Me.ColPrice.HeaderText = "Price"
        Me.ColPrice.Name = "ColPrice"
        Me.ColPrice.Width = 60
        '
        'ColAvgCost
        '
        Me.ColAvgCost.DataPropertyName = "AvgCost"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColAvgCost.DefaultCellStyle = DataGridViewCellStyle9
        Me.ColAvgCost.HeaderText = "AvgCost"
        Me.ColAvgCost.Name = "ColAvgCost"
        Me.ColAvgCost.Width = 60
        '
        'ColMktValue
        '
        Me.ColMktValue.DataPropertyName = "MKTValue"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColMktValue.DefaultCellStyle = DataGridViewCellStyle10
        Me.ColMktValue.HeaderText = "MKTValue"
        Me.ColMktValue.Name = "ColMktValue"
        Me.ColMktValue.Width = 90
        '
        'ColBookValue
        '
        Me.ColBookValue.DataPropertyName = "BookValue"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColBookValue.DefaultCellStyle = DataGridViewCellStyle11
        Me.ColBookValue.HeaderText = "BookValue"
        Me.ColBookValue.Name = "ColBookValue"
        Me.ColBookValue.Width = 90
        '
        'ColPL
        '
        Me.ColPL.DataPropertyName = "PLUnrealized"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColPL.DefaultCellStyle = DataGridViewCellStyle12
        Me.ColPL.HeaderText = "GainLoss"
        Me.ColPL.Name = "ColPL"
        Me.ColPL.Width = 80
        '
        'ColPctOfPF
        '
        Me.ColPctOfPF.DataPropertyName = "PctgOfPF"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColPctOfPF.DefaultCellStyle = DataGridViewCellStyle13
        Me.ColPctOfPF.HeaderText = "PctgOfPortfolio"
        Me.ColPctOfPF.Name = "ColPctOfPF"
        Me.ColPctOfPF.Width = 50
        '
        'ColReason
        '
        Me.ColReason.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColReason.DataPropertyName = "Reason"
        Me.ColReason.HeaderText = "Reason"
        Me.ColReason.Name = "ColReason"
        '
        'CxtMenuHoldings
        '
        Me.CxtMenuHoldings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BuyToolStripMenuItem, Me.SellToolStripMenuItem})
        Me.CxtMenuHoldings.Name = "CxtMenuHoldings"
        Me.CxtMenuHoldings.Size = New System.Drawing.Size(95, 48)
        '
        'BuyToolStripMenuItem
        '
        Me.BuyToolStripMenuItem.Name = "BuyToolStripMenuItem"
        Me.BuyToolStripMenuItem.Size = New System.Drawing.Size(94, 22)
        Me.BuyToolStripMenuItem.Text = "Buy"
        '
        'SellToolStripMenuItem
        '
        Me.SellToolStripMenuItem.Name = "SellToolStripMenuItem"
        Me.SellToolStripMenuItem.Size = New System.Drawing.Size(94, 22)
        Me.SellToolStripMenuItem.Text = "Sell"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ListBoxEvents)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.dgvOrderStatus)
        Me.SplitContainer2.Size = New System.Drawing.Size(814, 693)
        Me.SplitContainer2.SplitterDistance = 141
        Me.SplitContainer2.TabIndex = 0
        '
        'dgvOrderStatus
        '
        Me.dgvOrderStatus.AllowUserToAddRows = False
        Me.dgvOrderStatus.AllowUserToDeleteRows = False
        Me.dgvOrderStatus.AllowUserToResizeRows = False
        Me.dgvOrderStatus.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.dgvOrderStatus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOrderStatus.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColOrderAccountName, Me.ColOrderSymbol, Me.ColOrderExChange, Me.ColOrderBidAsk, Me.ColOrderAction, Me.ColOrderType, Me.ColOrderDuration, Me.ColOrderPrice, Me.ColOrderQty, Me.ColFilledInfo, Me.ColQtyFilled, Me.ColAvgFilledPrice, Me.ColOrderStatus, Me.ColModify, Me.ColCancel, Me.ColGTDate, Me.ColSubmitTime, Me.ColOrderReason, Me.ColOrderID})
        Me.dgvOrderStatus.ContextMenuStrip = Me.CxtMenuOrderStatus
        Me.dgvOrderStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOrderStatus.GridColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.dgvOrderStatus.Location = New System.Drawing.Point(0, 0)
        Me.dgvOrderStatus.Name = "dgvOrderStatus"
        Me.dgvOrderStatus.RowHeadersVisible = False
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvOrderStatus.RowsDefaultCellStyle = DataGridViewCellStyle14
        Me.dgvOrderStatus.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOrderStatus.Size = New System.Drawing.Size(814, 548)
        Me.dgvOrderStatus.TabIndex = 5
        '
        'ColOrderAccountName
        '
        Me.ColOrderAccountName.DataPropertyName = "AccountName"
        Me.ColOrderAccountName.HeaderText = "AccountName"
        Me.ColOrderAccountName.Name = "ColOrderAccountName"
        Me.ColOrderAccountName.Width = 80
        '
        'ColOrderSymbol
        '
        Me.ColOrderSymbol.DataPropertyName = "Symbol"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderSymbol.DefaultCellStyle = DataGridViewCellStyle15
        Me.ColOrderSymbol.HeaderText = "Symbol"
        Me.ColOrderSymbol.Name = "ColOrderSymbol"
        Me.ColOrderSymbol.Width = 50
        '
        'ColOrderExChange
        '
        Me.ColOrderExChange.DataPropertyName = "ExChange"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderExChange.DefaultCellStyle = DataGridViewCellStyle16
        Me.ColOrderExChange.HeaderText = "ExChange"
        Me.ColOrderExChange.Name = "ColOrderExChange"
        Me.ColOrderExChange.Width = 50
        '
        'ColOrderBidAsk
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderBidAsk.DefaultCellStyle = DataGridViewCellStyle17
        Me.ColOrderBidAsk.HeaderText = "Bid/Ask"
        Me.ColOrderBidAsk.Name = "ColOrderBidAsk"
        Me.ColOrderBidAsk.Width = 80
        '
        'ColOrderAction
        '
        Me.ColOrderAction.DataPropertyName = "OrderAction"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderAction.DefaultCellStyle = DataGridViewCellStyle18
        Me.ColOrderAction.HeaderText = "Action"
        Me.ColOrderAction.Name = "ColOrderAction"
        Me.ColOrderAction.Width = 60
        '
        'ColOrderType
        '
        Me.ColOrderType.DataPropertyName = "OrderType"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderType.DefaultCellStyle = DataGridViewCellStyle19
        Me.ColOrderType.HeaderText = "OrderType"
        Me.ColOrderType.Name = "ColOrderType"
        Me.ColOrderType.Width = 60
        '
        'ColOrderDuration
        '
        Me.ColOrderDuration.DataPropertyName = "Duration"
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderDuration.DefaultCellStyle = DataGridViewCellStyle20
        Me.ColOrderDuration.HeaderText = "GoodTill"
        Me.ColOrderDuration.Name = "ColOrderDuration"
        Me.ColOrderDuration.Width = 50
        '
        'ColOrderPrice
        '
        Me.ColOrderPrice.DataPropertyName = "OrderPrice"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderPrice.DefaultCellStyle = DataGridViewCellStyle21
        Me.ColOrderPrice.HeaderText = "Price"
        Me.ColOrderPrice.Name = "ColOrderPrice"
        Me.ColOrderPrice.Width = 50
        '
        'ColOrderQty
        '
        Me.ColOrderQty.DataPropertyName = "QtyOrder"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderQty.DefaultCellStyle = DataGridViewCellStyle22
        Me.ColOrderQty.HeaderText = "Quantity"
        Me.ColOrderQty.Name = "ColOrderQty"
        Me.ColOrderQty.Width = 80
        '
        'ColFilledInfo
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColFilledInfo.DefaultCellStyle = DataGridViewCellStyle23
        Me.ColFilledInfo.HeaderText = "Filled"
        Me.ColFilledInfo.Name = "ColFilledInfo"
        '
        'ColQtyFilled
        '
        Me.ColQtyFilled.DataPropertyName = "QtyFilled"
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColQtyFilled.DefaultCellStyle = DataGridViewCellStyle24
        Me.ColQtyFilled.HeaderText = "FilledQuantity"
        Me.ColQtyFilled.Name = "ColQtyFilled"
        Me.ColQtyFilled.Visible = False
        Me.ColQtyFilled.Width = 80
        '
        'ColAvgFilledPrice
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColAvgFilledPrice.DefaultCellStyle = DataGridViewCellStyle25
        Me.ColAvgFilledPrice.HeaderText = "AvgFilled"
        Me.ColAvgFilledPrice.Name = "ColAvgFilledPrice"
        Me.ColAvgFilledPrice.Visible = False
        Me.ColAvgFilledPrice.Width = 50
        '
        'ColOrderStatus
        '
        Me.ColOrderStatus.DataPropertyName = "OrderStatus"
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderStatus.DefaultCellStyle = DataGridViewCellStyle26
        Me.ColOrderStatus.HeaderText = "Status"
        Me.ColOrderStatus.Name = "ColOrderStatus"
        Me.ColOrderStatus.Width = 70
        '
        'ColModify
        '
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColModify.DefaultCellStyle = DataGridViewCellStyle27
        Me.ColModify.HeaderText = "Modify"
        Me.ColModify.Name = "ColModify"
        Me.ColModify.ReadOnly = True
        Me.ColModify.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColModify.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColModify.Width = 50
        '
        'ColCancel
        '
        Me.ColCancel.HeaderText = "Cancel"
        Me.ColCancel.Name = "ColCancel"
        Me.ColCancel.ReadOnly = True
        Me.ColCancel.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColCancel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColCancel.Width = 50
        '
        'ColGTDate
        '
        Me.ColGTDate.DataPropertyName = "OrderExpireDate"
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColGTDate.DefaultCellStyle = DataGridViewCellStyle28
        Me.ColGTDate.HeaderText = "GoodTillDate"
        Me.ColGTDate.Name = "ColGTDate"
        Me.ColGTDate.Width = 80
        '
        'ColSubmitTime
        '
        Me.ColSubmitTime.DataPropertyName = "OrderSubmitTime"
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColSubmitTime.DefaultCellStyle = DataGridViewCellStyle29
        Me.ColSubmitTime.HeaderText = "SubmitDate"
        Me.ColSubmitTime.Name = "ColSubmitTime"
        Me.ColSubmitTime.Width = 120
        '
        'ColOrderReason
        '
        Me.ColOrderReason.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColOrderReason.DataPropertyName = "Reason"
        Me.ColOrderReason.HeaderText = "Reason"
        Me.ColOrderReason.Name = "ColOrderReason"
        '
        'ColOrderID
        '
        Me.ColOrderID.DataPropertyName = "OrderIdBroker"
        Me.ColOrderID.HeaderText = "OrderID"
        Me.ColOrderID.Name = "ColOrderID"
        Me.ColOrderID.ReadOnly = True
        Me.ColOrderID.Visible = False
        Me.ColOrderID.Width = 80
        '
        'CxtMenuOrderStatus
        '
        Me.CxtMenuOrderStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripModifyOrder, Me.ToolStripCancelOrder})
        Me.CxtMenuOrderStatus.Name = "CxtMenuOrders"
        Me.CxtMenuOrderStatus.Size = New System.Drawing.Size(113, 48)
        '
        'ToolStripModifyOrder
        '
        Me.ToolStripModifyOrder.Name = "ToolStripModifyOrder"
        Me.ToolStripModifyOrder.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripModifyOrder.Text = "Modify"
        '
        'ToolStripCancelOrder
        '
        Me.ToolStripCancelOrder.Name = "ToolStripCancelOrder"
        Me.ToolStripCancelOrder.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripCancelOrder.Text = "Cancel"
        '
        'ListBoxEvents
        '
        Me.ListBoxEvents.BackColor = System.Drawing.Color.Black
        Me.ListBoxEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBoxEvents.ForeColor = System.Drawing.Color.White
        Me.ListBoxEvents.FormattingEnabled = True
        Me.ListBoxEvents.Location = New System.Drawing.Point(0, 0)
        Me.ListBoxEvents.Name = "ListBoxEvents"
        Me.ListBoxEvents.Size = New System.Drawing.Size(814, 141)
        Me.ListBoxEvents.TabIndex = 0
        '
        'AccountInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer3)
        Me.Name = "AccountInfo"
        Me.Size = New System.Drawing.Size(814, 1253)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvHolding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CxtMenuHoldings.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.dgvOrderStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CxtMenuOrderStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents ListAccountInfo As System.Windows.Forms.ListBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvHolding As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvOrderStatus As System.Windows.Forms.DataGridView
    Friend WithEvents CxtMenuHoldings As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BuyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SellToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CxtMenuOrderStatus As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripModifyOrder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripCancelOrder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColAccountName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColSymbol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColExChange As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColSettled As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColAvgCost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColMktValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBookValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColPL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColPctOfPF As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColReason As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderAccountName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderSymbol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderExChange As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderBidAsk As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderAction As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderDuration As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColFilledInfo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColQtyFilled As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColAvgFilledPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColModify As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ColCancel As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ColGTDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColSubmitTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderReason As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOrderID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ListBoxEvents As System.Windows.Forms.ListBox
End Class
