<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOrderCancel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtOrderStatus = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TxtQtyRemain = New System.Windows.Forms.TextBox
        Me.lblOrderId = New System.Windows.Forms.Label
        Me.txtOrderId = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtExChange = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtAccountName = New System.Windows.Forms.TextBox
        Me.btnCancelOrder = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.txtSymbol = New System.Windows.Forms.TextBox
        Me.cmbGTC = New System.Windows.Forms.ComboBox
        Me.txtShares = New System.Windows.Forms.TextBox
        Me.cmbOrderType = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TxtOrderStatus)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.TxtQtyRemain)
        Me.GroupBox2.Controls.Add(Me.lblOrderId)
        Me.GroupBox2.Controls.Add(Me.txtOrderId)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtExChange)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtAccountName)
        Me.GroupBox2.Controls.Add(Me.btnCancelOrder)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.txtPrice)
        Me.GroupBox2.Controls.Add(Me.txtSymbol)
        Me.GroupBox2.Controls.Add(Me.cmbGTC)
        Me.GroupBox2.Controls.Add(Me.txtShares)
        Me.GroupBox2.Controls.Add(Me.cmbOrderType)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(290, 372)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Cancel Order"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(71, 131)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Status:"
        '
        'TxtOrderStatus
        '
        Me.TxtOrderStatus.Enabled = False
        Me.TxtOrderStatus.Location = New System.Drawing.Point(120, 128)
        Me.TxtOrderStatus.Name = "TxtOrderStatus"
        Me.TxtOrderStatus.Size = New System.Drawing.Size(81, 20)
        Me.TxtOrderStatus.TabIndex = 41
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(207, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 13)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "Remain Shares:"
        '
        'TxtQtyRemain
        '
        Me.TxtQtyRemain.Enabled = False
        Me.TxtQtyRemain.Location = New System.Drawing.Point(206, 154)
        Me.TxtQtyRemain.Name = "TxtQtyRemain"
        Me.TxtQtyRemain.Size = New System.Drawing.Size(81, 20)
        Me.TxtQtyRemain.TabIndex = 39
        Me.TxtQtyRemain.Text = "27000"
        '
        'lblOrderId
        '
        Me.lblOrderId.AutoSize = True
        Me.lblOrderId.Location = New System.Drawing.Point(62, 53)
        Me.lblOrderId.Name = "lblOrderId"
        Me.lblOrderId.Size = New System.Drawing.Size(45, 13)
        Me.lblOrderId.TabIndex = 34
        Me.lblOrderId.Text = "OrderId:"
        '
        'txtOrderId
        '
        Me.txtOrderId.Location = New System.Drawing.Point(119, 50)
        Me.txtOrderId.Name = "txtOrderId"
        Me.txtOrderId.Size = New System.Drawing.Size(81, 20)
        Me.txtOrderId.TabIndex = 33
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(55, 105)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 13)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "ExChange:"
        '
        'txtExChange
        '
        Me.txtExChange.Location = New System.Drawing.Point(120, 102)
        Me.txtExChange.Name = "txtExChange"
        Me.txtExChange.Size = New System.Drawing.Size(81, 20)
        Me.txtExChange.TabIndex = 31
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(45, 273)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Submit Time:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(77, 181)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 13)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Price:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(63, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 13)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Account:"
        '
        'txtAccountName
        '
        Me.txtAccountName.Location = New System.Drawing.Point(118, 19)
        Me.txtAccountName.Name = "txtAccountName"
        Me.txtAccountName.Size = New System.Drawing.Size(81, 20)
        Me.txtAccountName.TabIndex = 27
        '
        'btnCancelOrder
        '
        Me.btnCancelOrder.Location = New System.Drawing.Point(120, 304)
        Me.btnCancelOrder.Name = "btnCancelOrder"
        Me.btnCancelOrder.Size = New System.Drawing.Size(67, 31)
        Me.btnCancelOrder.TabIndex = 26
        Me.btnCancelOrder.Text = "Cancel"
        Me.btnCancelOrder.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(69, 79)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(44, 13)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Symbol:"
        '
        'txtPrice
        '
        Me.txtPrice.Location = New System.Drawing.Point(119, 181)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(81, 20)
        Me.txtPrice.TabIndex = 24
        Me.txtPrice.Text = "0.005"
        '
        'txtSymbol
        '
        Me.txtSymbol.Location = New System.Drawing.Point(119, 76)
        Me.txtSymbol.Name = "txtSymbol"
        Me.txtSymbol.Size = New System.Drawing.Size(81, 20)
        Me.txtSymbol.TabIndex = 18
        '
        'cmbGTC
        '
        Me.cmbGTC.FormattingEnabled = True
        Me.cmbGTC.Items.AddRange(New Object() {"GTC", "DAY", "GTD"})
        Me.cmbGTC.Location = New System.Drawing.Point(119, 240)
        Me.cmbGTC.Name = "cmbGTC"
        Me.cmbGTC.Size = New System.Drawing.Size(80, 21)
        Me.cmbGTC.TabIndex = 23
        Me.cmbGTC.Text = "GTC"
        '
        'txtShares
        '
        Me.txtShares.Location = New System.Drawing.Point(119, 154)
        Me.txtShares.Name = "txtShares"
        Me.txtShares.Size = New System.Drawing.Size(81, 20)
        Me.txtShares.TabIndex = 19
        Me.txtShares.Text = "27000"
        '
        'cmbOrderType
        '
        Me.cmbOrderType.FormattingEnabled = True
        Me.cmbOrderType.Items.AddRange(New Object() {"Limit", "Market"})
        Me.cmbOrderType.Location = New System.Drawing.Point(120, 207)
        Me.cmbOrderType.Name = "cmbOrderType"
        Me.cmbOrderType.Size = New System.Drawing.Size(80, 21)
        Me.cmbOrderType.TabIndex = 22
        Me.cmbOrderType.Text = "Limit"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(69, 154)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(43, 13)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "Shares:"
        '
        'FrmCancelOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(311, 389)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "FrmCancelOrder"
        Me.Text = "FrmCancelOrder"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtOrderStatus As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtQtyRemain As System.Windows.Forms.TextBox
    Friend WithEvents lblOrderId As System.Windows.Forms.Label
    Friend WithEvents txtOrderId As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtExChange As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtAccountName As System.Windows.Forms.TextBox
    Friend WithEvents btnCancelOrder As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtSymbol As System.Windows.Forms.TextBox
    Friend WithEvents cmbGTC As System.Windows.Forms.ComboBox
    Friend WithEvents txtShares As System.Windows.Forms.TextBox
    Friend WithEvents cmbOrderType As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
