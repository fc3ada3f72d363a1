<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmTDWeb
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblLoadProcess = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLblIP = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLblTDHoldingCheck = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLblTDOrderCheckTimes = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnGetAllAccountsOrders = New System.Windows.Forms.Button()
        Me.BtnDisconnect = New System.Windows.Forms.Button()
        Me.BtnConnect = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtPort = New System.Windows.Forms.TextBox()
        Me.TxtIP = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnTDHome = New System.Windows.Forms.Button()
        Me.btnGetAccountInfo = New System.Windows.Forms.Button()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.txtUrl = New System.Windows.Forms.TextBox()
        Me.Timer_RefreshWebHolding = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_RefreshWebOrderStatus = New System.Windows.Forms.Timer(Me.components)
        Me.ChkAutoRefresh = New System.Windows.Forms.CheckBox()
        Me.BtnNewOrder = New System.Windows.Forms.Button()
        Me.BtnModifyOrder = New System.Windows.Forms.Button()
        Me.BtnCancelOrder = New System.Windows.Forms.Button()
        Me.BtnGetAccountHolding = New System.Windows.Forms.Button()
        Me.TabConnection = New System.Windows.Forms.TabPage()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ChkShowMsg = New System.Windows.Forms.CheckBox()
        Me.ListBoxCommute = New System.Windows.Forms.ListBox()
        Me.btnGetAccountSummary = New System.Windows.Forms.Button()
        Me.btnGetAllAccountHoldings = New System.Windows.Forms.Button()
        Me.TabMainPage = New System.Windows.Forms.TabPage()
        Me.WebView2_Broker = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabAccounts = New System.Windows.Forms.TabPage()
        Me.TabAllAccount = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabAccount = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabHTML = New System.Windows.Forms.TabPage()
        Me.TabPage_Other = New System.Windows.Forms.TabPage()
        Me.CmbAccount = New System.Windows.Forms.ComboBox()
        Me.BtnTest = New System.Windows.Forms.Button()
        Me.BtnGetHoldings = New System.Windows.Forms.Button()
        Me.BtnGetAccountOrders = New System.Windows.Forms.Button()
        Me.StatusStrip1.SuspendLayout()
        Me.TabConnection.SuspendLayout()
        Me.TabMainPage.SuspendLayout()
        CType(Me.WebView2_Broker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabAccounts.SuspendLayout()
        Me.TabAllAccount.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabAccount.SuspendLayout()
        Me.TabPage_Other.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLoadProcess
        '
        Me.lblLoadProcess.Name = "lblLoadProcess"
        Me.lblLoadProcess.Size = New System.Drawing.Size(76, 17)
        Me.lblLoadProcess.Text = "Load Process"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLblIP, Me.lblLoadProcess, Me.TSSLblTDHoldingCheck, Me.TSSLblTDOrderCheckTimes})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 1091)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1133, 22)
        Me.StatusStrip1.TabIndex = 28
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLblIP
        '
        Me.ToolStripStatusLblIP.Name = "ToolStripStatusLblIP"
        Me.ToolStripStatusLblIP.Size = New System.Drawing.Size(58, 17)
        Me.ToolStripStatusLblIP.Text = "IPAddress"
        '
        'TSSLblTDHoldingCheck
        '
        Me.TSSLblTDHoldingCheck.Name = "TSSLblTDHoldingCheck"
        Me.TSSLblTDHoldingCheck.Size = New System.Drawing.Size(106, 17)
        Me.TSSLblTDHoldingCheck.Text = "TDHoldingCheck:0"
        '
        'TSSLblTDOrderCheckTimes
        '
        Me.TSSLblTDOrderCheckTimes.Name = "TSSLblTDOrderCheckTimes"
        Me.TSSLblTDOrderCheckTimes.Size = New System.Drawing.Size(93, 17)
        Me.TSSLblTDOrderCheckTimes.Text = "TDOrderCheck:0"
        '
        'btnGetAllAccountsOrders
        '
        Me.btnGetAllAccountsOrders.Location = New System.Drawing.Point(538, -2)
        Me.btnGetAllAccountsOrders.Name = "btnGetAllAccountsOrders"
        Me.btnGetAllAccountsOrders.Size = New System.Drawing.Size(30, 23)
        Me.btnGetAllAccountsOrders.TabIndex = 13
        Me.btnGetAllAccountsOrders.Text = "GetAllOrders"
        Me.btnGetAllAccountsOrders.UseVisualStyleBackColor = True
        '
        'BtnDisconnect
        '
        Me.BtnDisconnect.Location = New System.Drawing.Point(943, 3)
        Me.BtnDisconnect.Name = "BtnDisconnect"
        Me.BtnDisconnect.Size = New System.Drawing.Size(73, 20)
        Me.BtnDisconnect.TabIndex = 26
        Me.BtnDisconnect.Text = "DisConnect"
        Me.BtnDisconnect.UseVisualStyleBackColor = True
        '
        'BtnConnect
        '
        Me.BtnConnect.Location = New System.Drawing.Point(616, 0)
        Me.BtnConnect.Name = "BtnConnect"
        Me.BtnConnect.Size = New System.Drawing.Size(60, 20)
        Me.BtnConnect.TabIndex = 25
        Me.BtnConnect.Text = "Connect"
        Me.BtnConnect.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(844, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Port:"
        '
        'TxtPort
        '
        Me.TxtPort.Location = New System.Drawing.Point(879, 4)
        Me.TxtPort.Name = "TxtPort"
        Me.TxtPort.Size = New System.Drawing.Size(45, 20)
        Me.TxtPort.TabIndex = 23
        Me.TxtPort.Text = "5113"
        Me.TxtPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtIP
        '
        Me.TxtIP.Location = New System.Drawing.Point(726, 2)
        Me.TxtIP.Name = "TxtIP"
        Me.TxtIP.Size = New System.Drawing.Size(97, 20)
        Me.TxtIP.TabIndex = 22
        Me.TxtIP.Text = "10.0.0.158"
        Me.TxtIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(676, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "AtomIP:"
        '
        'btnTDHome
        '
        Me.btnTDHome.Location = New System.Drawing.Point(317, 0)
        Me.btnTDHome.Name = "btnTDHome"
        Me.btnTDHome.Size = New System.Drawing.Size(34, 20)
        Me.btnTDHome.TabIndex = 19
        Me.btnTDHome.Text = "TD Home"
        Me.btnTDHome.UseVisualStyleBackColor = True
        '
        'btnGetAccountInfo
        '
        Me.btnGetAccountInfo.Location = New System.Drawing.Point(357, 1)
        Me.btnGetAccountInfo.Name = "btnGetAccountInfo"
        Me.btnGetAccountInfo.Size = New System.Drawing.Size(84, 20)
        Me.btnGetAccountInfo.TabIndex = 18
        Me.btnGetAccountInfo.Text = "GetAccountInfo"
        Me.btnGetAccountInfo.UseVisualStyleBackColor = True
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(279, -1)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(32, 20)
        Me.btnGo.TabIndex = 17
        Me.btnGo.Text = "Go"
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'txtUrl
        '
        Me.txtUrl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUrl.Location = New System.Drawing.Point(3, 1)
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.Size = New System.Drawing.Size(270, 20)
        Me.txtUrl.TabIndex = 16
        '
        'Timer_RefreshWebHolding
        '
        Me.Timer_RefreshWebHolding.Interval = 155000
        '
        'Timer_RefreshWebOrderStatus
        '
        Me.Timer_RefreshWebOrderStatus.Interval = 135000
        '
        'ChkAutoRefresh
        '
        Me.ChkAutoRefresh.AutoSize = True
        Me.ChkAutoRefresh.Location = New System.Drawing.Point(447, 2)
        Me.ChkAutoRefresh.Name = "ChkAutoRefresh"
        Me.ChkAutoRefresh.Size = New System.Drawing.Size(85, 17)
        Me.ChkAutoRefresh.TabIndex = 30
        Me.ChkAutoRefresh.Text = "AutoRefresh"
        Me.ChkAutoRefresh.UseVisualStyleBackColor = True
        '
        'BtnNewOrder
        '
        Me.BtnNewOrder.Location = New System.Drawing.Point(310, 26)
        Me.BtnNewOrder.Name = "BtnNewOrder"
        Me.BtnNewOrder.Size = New System.Drawing.Size(73, 20)
        Me.BtnNewOrder.TabIndex = 31
        Me.BtnNewOrder.Text = "NewOrder"
        Me.BtnNewOrder.UseVisualStyleBackColor = True
        '
        'BtnModifyOrder
        '
        Me.BtnModifyOrder.Location = New System.Drawing.Point(398, 28)
        Me.BtnModifyOrder.Name = "BtnModifyOrder"
        Me.BtnModifyOrder.Size = New System.Drawing.Size(73, 20)
        Me.BtnModifyOrder.TabIndex = 32
        Me.BtnModifyOrder.Text = "ModifyOrder"
        Me.BtnModifyOrder.UseVisualStyleBackColor = True
        '
        'BtnCancelOrder
        '
        Me.BtnCancelOrder.Location = New System.Drawing.Point(477, 28)
        Me.BtnCancelOrder.Name = "BtnCancelOrder"
        Me.BtnCancelOrder.Size = New System.Drawing.Size(79, 20)
        Me.BtnCancelOrder.TabIndex = 33
        Me.BtnCancelOrder.Text = "CancelOrder"
        Me.BtnCancelOrder.UseVisualStyleBackColor = True
        '
        'BtnGetAccountHolding
        '
        Me.BtnGetAccountHolding.Location = New System.Drawing.Point(132, 26)
        Me.BtnGetAccountHolding.Name = "BtnGetAccountHolding"
        Me.BtnGetAccountHolding.Size = New System.Drawing.Size(130, 20)
        Me.BtnGetAccountHolding.TabIndex = 34
        Me.BtnGetAccountHolding.Text = "GetCurrentWebHoldings"
        Me.BtnGetAccountHolding.UseVisualStyleBackColor = True
        '
        'TabConnection
        '
        Me.TabConnection.Controls.Add(Me.RichTextBox1)
        Me.TabConnection.Controls.Add(Me.ChkShowMsg)
        Me.TabConnection.Controls.Add(Me.ListBoxCommute)
        Me.TabConnection.Location = New System.Drawing.Point(4, 22)
        Me.TabConnection.Name = "TabConnection"
        Me.TabConnection.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConnection.Size = New System.Drawing.Size(1125, 1034)
        Me.TabConnection.TabIndex = 1
        Me.TabConnection.Text = "Connection"
        Me.TabConnection.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(6, 409)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(1111, 1087)
        Me.RichTextBox1.TabIndex = 10
        Me.RichTextBox1.Text = ""
        '
        'ChkShowMsg
        '
        Me.ChkShowMsg.AutoSize = True
        Me.ChkShowMsg.Location = New System.Drawing.Point(7, 6)
        Me.ChkShowMsg.Name = "ChkShowMsg"
        Me.ChkShowMsg.Size = New System.Drawing.Size(73, 17)
        Me.ChkShowMsg.TabIndex = 8
        Me.ChkShowMsg.Text = "ShowMsg"
        Me.ChkShowMsg.UseVisualStyleBackColor = True
        '
        'ListBoxCommute
        '
        Me.ListBoxCommute.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxCommute.FormattingEnabled = True
        Me.ListBoxCommute.Location = New System.Drawing.Point(7, 22)
        Me.ListBoxCommute.Name = "ListBoxCommute"
        Me.ListBoxCommute.Size = New System.Drawing.Size(1110, 407)
        Me.ListBoxCommute.TabIndex = 7
        '
        'btnGetAccountSummary
        '
        Me.btnGetAccountSummary.Location = New System.Drawing.Point(10, 24)
        Me.btnGetAccountSummary.Name = "btnGetAccountSummary"
        Me.btnGetAccountSummary.Size = New System.Drawing.Size(111, 23)
        Me.btnGetAccountSummary.TabIndex = 11
        Me.btnGetAccountSummary.Text = "GetAccuntSummary"
        Me.btnGetAccountSummary.UseVisualStyleBackColor = True
        '
        'btnGetAllAccountHoldings
        '
        Me.btnGetAllAccountHoldings.Location = New System.Drawing.Point(585, -1)
        Me.btnGetAllAccountHoldings.Name = "btnGetAllAccountHoldings"
        Me.btnGetAllAccountHoldings.Size = New System.Drawing.Size(25, 23)
        Me.btnGetAllAccountHoldings.TabIndex = 12
        Me.btnGetAllAccountHoldings.Text = "GetAllHoldings"
        Me.btnGetAllAccountHoldings.UseVisualStyleBackColor = True
        '
        'TabMainPage
        '
        Me.TabMainPage.Controls.Add(Me.WebView2_Broker)
        Me.TabMainPage.Location = New System.Drawing.Point(4, 22)
        Me.TabMainPage.Name = "TabMainPage"
        Me.TabMainPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMainPage.Size = New System.Drawing.Size(1125, 1034)
        Me.TabMainPage.TabIndex = 0
        Me.TabMainPage.Text = "TDWeb"
        Me.TabMainPage.UseVisualStyleBackColor = True
        '
        'WebView2_Broker
        '
        Me.WebView2_Broker.AllowExternalDrop = True
        Me.WebView2_Broker.CreationProperties = Nothing
        Me.WebView2_Broker.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebView2_Broker.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebView2_Broker.Location = New System.Drawing.Point(3, 3)
        Me.WebView2_Broker.Name = "WebView2_Broker"
        Me.WebView2_Broker.Size = New System.Drawing.Size(1119, 1028)
        Me.WebView2_Broker.TabIndex = 0
        Me.WebView2_Broker.ZoomFactor = 1.0R
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabMainPage)
        Me.TabControl1.Controls.Add(Me.TabAccounts)
        Me.TabControl1.Controls.Add(Me.TabConnection)
        Me.TabControl1.Controls.Add(Me.TabHTML)
        Me.TabControl1.Controls.Add(Me.TabPage_Other)
        Me.TabControl1.Location = New System.Drawing.Point(0, 28)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1133, 1060)
        Me.TabControl1.TabIndex = 27
        '
        'TabAccounts
        '
        Me.TabAccounts.Controls.Add(Me.TabAllAccount)
        Me.TabAccounts.Location = New System.Drawing.Point(4, 22)
        Me.TabAccounts.Name = "TabAccounts"
        Me.TabAccounts.Size = New System.Drawing.Size(1125, 1034)
        Me.TabAccounts.TabIndex = 3
        Me.TabAccounts.Text = "Accounts"
        Me.TabAccounts.UseVisualStyleBackColor = True
        '
        'TabAllAccount
        '
        Me.TabAllAccount.Controls.Add(Me.TabPage1)
        Me.TabAllAccount.Controls.Add(Me.TabPage2)
        Me.TabAllAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabAllAccount.Location = New System.Drawing.Point(0, 0)
        Me.TabAllAccount.Name = "TabAllAccount"
        Me.TabAllAccount.SelectedIndex = 0
        Me.TabAllAccount.Size = New System.Drawing.Size(1125, 1034)
        Me.TabAllAccount.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1117, 1008)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "AllAccounts"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TabAccount)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(1117, 1008)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "AccountsDetail"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabAccount
        '
        Me.TabAccount.Controls.Add(Me.TabPage3)
        Me.TabAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabAccount.Location = New System.Drawing.Point(0, 0)
        Me.TabAccount.Name = "TabAccount"
        Me.TabAccount.SelectedIndex = 0
        Me.TabAccount.Size = New System.Drawing.Size(1117, 1008)
        Me.TabAccount.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1109, 982)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabHTML
        '
        Me.TabHTML.Location = New System.Drawing.Point(4, 22)
        Me.TabHTML.Name = "TabHTML"
        Me.TabHTML.Size = New System.Drawing.Size(1125, 1034)
        Me.TabHTML.TabIndex = 2
        Me.TabHTML.Text = "HTML"
        Me.TabHTML.UseVisualStyleBackColor = True
        '
        'TabPage_Other
        '
        Me.TabPage_Other.Controls.Add(Me.CmbAccount)
        Me.TabPage_Other.Controls.Add(Me.BtnTest)
        Me.TabPage_Other.Controls.Add(Me.BtnGetHoldings)
        Me.TabPage_Other.Controls.Add(Me.btnGetAccountSummary)
        Me.TabPage_Other.Controls.Add(Me.BtnGetAccountOrders)
        Me.TabPage_Other.Controls.Add(Me.BtnNewOrder)
        Me.TabPage_Other.Controls.Add(Me.BtnGetAccountHolding)
        Me.TabPage_Other.Controls.Add(Me.BtnCancelOrder)
        Me.TabPage_Other.Controls.Add(Me.BtnModifyOrder)
        Me.TabPage_Other.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Other.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage_Other.Name = "TabPage_Other"
        Me.TabPage_Other.Size = New System.Drawing.Size(1125, 1034)
        Me.TabPage_Other.TabIndex = 4
        Me.TabPage_Other.Text = "Other"
        Me.TabPage_Other.UseVisualStyleBackColor = True
        '
        'CmbAccount
        '
        Me.CmbAccount.FormattingEnabled = True
        Me.CmbAccount.Location = New System.Drawing.Point(6, 72)
        Me.CmbAccount.Name = "CmbAccount"
        Me.CmbAccount.Size = New System.Drawing.Size(119, 21)
        Me.CmbAccount.TabIndex = 40
        '
        'BtnTest
        '
        Me.BtnTest.Location = New System.Drawing.Point(268, 27)
        Me.BtnTest.Name = "BtnTest"
        Me.BtnTest.Size = New System.Drawing.Size(36, 20)
        Me.BtnTest.TabIndex = 41
        Me.BtnTest.Text = "Test"
        Me.BtnTest.UseVisualStyleBackColor = True
        '
        'BtnGetHoldings
        '
        Me.BtnGetHoldings.Location = New System.Drawing.Point(206, 73)
        Me.BtnGetHoldings.Name = "BtnGetHoldings"
        Me.BtnGetHoldings.Size = New System.Drawing.Size(90, 20)
        Me.BtnGetHoldings.TabIndex = 37
        Me.BtnGetHoldings.Text = "GetHoldings"
        Me.BtnGetHoldings.UseVisualStyleBackColor = True
        '
        'BtnGetAccountOrders
        '
        Me.BtnGetAccountOrders.Location = New System.Drawing.Point(132, 72)
        Me.BtnGetAccountOrders.Name = "BtnGetAccountOrders"
        Me.BtnGetAccountOrders.Size = New System.Drawing.Size(68, 22)
        Me.BtnGetAccountOrders.TabIndex = 36
        Me.BtnGetAccountOrders.Text = "GetOrders"
        Me.BtnGetAccountOrders.UseVisualStyleBackColor = True
        '
        'FrmTDWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1133, 1113)
        Me.Controls.Add(Me.btnGetAllAccountHoldings)
        Me.Controls.Add(Me.btnGetAllAccountsOrders)
        Me.Controls.Add(Me.ChkAutoRefresh)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.BtnDisconnect)
        Me.Controls.Add(Me.BtnConnect)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxtPort)
        Me.Controls.Add(Me.TxtIP)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnTDHome)
        Me.Controls.Add(Me.btnGetAccountInfo)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.txtUrl)
        Me.Name = "FrmTDWeb"
        Me.Text = "Atom_TDWeb"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabConnection.ResumeLayout(False)
        Me.TabConnection.PerformLayout()
        Me.TabMainPage.ResumeLayout(False)
        CType(Me.WebView2_Broker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabAccounts.ResumeLayout(False)
        Me.TabAllAccount.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabAccount.ResumeLayout(False)
        Me.TabPage_Other.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLoadProcess As ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLblIP As ToolStripStatusLabel
    Friend WithEvents BtnDisconnect As Button
    Friend WithEvents BtnConnect As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents TxtPort As TextBox
    Friend WithEvents TxtIP As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents btnTDHome As Button
    Friend WithEvents btnGetAccountInfo As Button
    Friend WithEvents btnGo As Button
    Friend WithEvents txtUrl As TextBox
    Friend WithEvents Timer_RefreshWebHolding As Timer
    Friend WithEvents Timer_RefreshWebOrderStatus As Timer
    Friend WithEvents btnGetAllAccountsOrders As Button
    Friend WithEvents ChkAutoRefresh As CheckBox
    Friend WithEvents BtnNewOrder As Button
    Friend WithEvents BtnModifyOrder As Button
    Friend WithEvents BtnCancelOrder As Button
    Friend WithEvents BtnGetAccountHolding As Button
    Friend WithEvents TabConnection As TabPage
    Friend WithEvents btnGetAllAccountHoldings As Button
    Friend WithEvents btnGetAccountSummary As Button
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents ChkShowMsg As CheckBox
    Friend WithEvents ListBoxCommute As ListBox
    Friend WithEvents TabMainPage As TabPage
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents BtnGetAccountOrders As Button
    Friend WithEvents BtnGetHoldings As Button
    Friend WithEvents CmbAccount As ComboBox
    Friend WithEvents BtnTest As Button
    Friend WithEvents TSSLblTDHoldingCheck As ToolStripStatusLabel
    Friend WithEvents TSSLblTDOrderCheckTimes As ToolStripStatusLabel
    Friend WithEvents TabHTML As TabPage
    Friend WithEvents TabAccounts As TabPage
    Friend WithEvents TabAllAccount As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabAccount As TabControl
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage_Other As TabPage
    Friend WithEvents WebView2_Broker As Microsoft.Web.WebView2.WinForms.WebView2
End Class
