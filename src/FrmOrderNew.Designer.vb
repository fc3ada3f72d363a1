<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmOrderNew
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CmbAccount = New System.Windows.Forms.ComboBox()
        Me.CmbExChange = New System.Windows.Forms.ComboBox()
        Me.CmbAction = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblSubmitTime = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtnSendOrder = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtOrderPrice = New System.Windows.Forms.TextBox()
        Me.TxtOrderSymbol = New System.Windows.Forms.TextBox()
        Me.CmbOrderGoodTill = New System.Windows.Forms.ComboBox()
        Me.TxtOrderShares = New System.Windows.Forms.TextBox()
        Me.CmbOrderType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CmbAccount)
        Me.GroupBox1.Controls.Add(Me.CmbExChange)
        Me.GroupBox1.Controls.Add(Me.CmbAction)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.LblSubmitTime)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.BtnSendOrder)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TxtOrderPrice)
        Me.GroupBox1.Controls.Add(Me.TxtOrderSymbol)
        Me.GroupBox1.Controls.Add(Me.CmbOrderGoodTill)
        Me.GroupBox1.Controls.Add(Me.TxtOrderShares)
        Me.GroupBox1.Controls.Add(Me.CmbOrderType)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(290, 372)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "New Order"
        '
        'CmbAccount
        '
        Me.CmbAccount.FormattingEnabled = True
        Me.CmbAccount.Items.AddRange(New Object() {"Buy", "Sell"})
        Me.CmbAccount.Location = New System.Drawing.Point(119, 22)
        Me.CmbAccount.Name = "CmbAccount"
        Me.CmbAccount.Size = New System.Drawing.Size(100, 21)
        Me.CmbAccount.TabIndex = 37
        '
        'CmbExChange
        '
        Me.CmbExChange.FormattingEnabled = True
        Me.CmbExChange.Items.AddRange(New Object() {"CA", "US"})
        Me.CmbExChange.Location = New System.Drawing.Point(119, 105)
        Me.CmbExChange.Name = "CmbExChange"
        Me.CmbExChange.Size = New System.Drawing.Size(80, 21)
        Me.CmbExChange.TabIndex = 36
        Me.CmbExChange.Text = "CA"
        '
        'CmbAction
        '
        Me.CmbAction.FormattingEnabled = True
        Me.CmbAction.Items.AddRange(New Object() {"Buy", "Sell"})
        Me.CmbAction.Location = New System.Drawing.Point(120, 49)
        Me.CmbAction.Name = "CmbAction"
        Me.CmbAction.Size = New System.Drawing.Size(80, 21)
        Me.CmbAction.TabIndex = 34
        Me.CmbAction.Text = "Buy"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(72, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Action:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(55, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "ExChange:"
        '
        'LblSubmitTime
        '
        Me.LblSubmitTime.AutoSize = True
        Me.LblSubmitTime.Location = New System.Drawing.Point(45, 273)
        Me.LblSubmitTime.Name = "LblSubmitTime"
        Me.LblSubmitTime.Size = New System.Drawing.Size(68, 13)
        Me.LblSubmitTime.TabIndex = 30
        Me.LblSubmitTime.Text = "Submit Time:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(78, 170)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Price:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(63, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Account:"
        '
        'BtnSendOrder
        '
        Me.BtnSendOrder.Location = New System.Drawing.Point(114, 303)
        Me.BtnSendOrder.Name = "BtnSendOrder"
        Me.BtnSendOrder.Size = New System.Drawing.Size(85, 29)
        Me.BtnSendOrder.TabIndex = 25
        Me.BtnSendOrder.Text = "Send"
        Me.BtnSendOrder.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(69, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Symbol:"
        '
        'TxtOrderPrice
        '
        Me.TxtOrderPrice.Location = New System.Drawing.Point(119, 167)
        Me.TxtOrderPrice.Name = "TxtOrderPrice"
        Me.TxtOrderPrice.Size = New System.Drawing.Size(81, 20)
        Me.TxtOrderPrice.TabIndex = 24
        Me.TxtOrderPrice.Text = "0.005"
        '
        'TxtOrderSymbol
        '
        Me.TxtOrderSymbol.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtOrderSymbol.Location = New System.Drawing.Point(119, 76)
        Me.TxtOrderSymbol.Name = "TxtOrderSymbol"
        Me.TxtOrderSymbol.Size = New System.Drawing.Size(81, 20)
        Me.TxtOrderSymbol.TabIndex = 18
        '
        'CmbOrderGoodTill
        '
        Me.CmbOrderGoodTill.FormattingEnabled = True
        Me.CmbOrderGoodTill.Items.AddRange(New Object() {"GTC", "DAY", "GTD", "MKT"})
        Me.CmbOrderGoodTill.Location = New System.Drawing.Point(119, 226)
        Me.CmbOrderGoodTill.Name = "CmbOrderGoodTill"
        Me.CmbOrderGoodTill.Size = New System.Drawing.Size(80, 21)
        Me.CmbOrderGoodTill.TabIndex = 23
        Me.CmbOrderGoodTill.Text = "GTC"
        '
        'TxtOrderShares
        '
        Me.TxtOrderShares.Location = New System.Drawing.Point(119, 140)
        Me.TxtOrderShares.Name = "TxtOrderShares"
        Me.TxtOrderShares.Size = New System.Drawing.Size(81, 20)
        Me.TxtOrderShares.TabIndex = 19
        Me.TxtOrderShares.Text = "27000"
        '
        'CmbOrderType
        '
        Me.CmbOrderType.FormattingEnabled = True
        Me.CmbOrderType.Items.AddRange(New Object() {"Limit", "Market"})
        Me.CmbOrderType.Location = New System.Drawing.Point(120, 193)
        Me.CmbOrderType.Name = "CmbOrderType"
        Me.CmbOrderType.Size = New System.Drawing.Size(80, 21)
        Me.CmbOrderType.TabIndex = 22
        Me.CmbOrderType.Text = "Limit"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(69, 143)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Shares:"
        '
        'FrmOrderNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 393)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FrmOrderNew"
        Me.Text = "FrmOrderNew"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CmbAction As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents LblSubmitTime As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents BtnSendOrder As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents TxtOrderPrice As TextBox
    Friend WithEvents TxtOrderSymbol As TextBox
    Friend WithEvents CmbOrderGoodTill As ComboBox
    Friend WithEvents TxtOrderShares As TextBox
    Friend WithEvents CmbOrderType As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents CmbExChange As ComboBox
    Friend WithEvents CmbAccount As ComboBox
End Class
