<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayCompleteRedeemDetail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblToDate As System.Windows.Forms.Label
    Friend WithEvents chdVoidBillNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdVoidStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdVoidProductName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdVoidAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdVoidPointPerUnit As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdVoidTotalPoint As System.Windows.Forms.ColumnHeader
    Friend WithEvents grbDisplayTransactionDetail As System.Windows.Forms.GroupBox
    Friend WithEvents grbSearchCompleteTransactionDetail As System.Windows.Forms.GroupBox
    Friend WithEvents dtpBillEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lvwBillNumber As System.Windows.Forms.ListView
    Friend WithEvents lvwShowBillDetail As System.Windows.Forms.ListView
    Friend WithEvents cmdSelectBill As MyXPButton.MyXPButton
    Friend WithEvents chkPrintVoidReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents chdMemberName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdTotalPoint As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblFromDate As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents picVoidTransaction As System.Windows.Forms.PictureBox
    Friend WithEvents cmdClose As MyXPButton.MyXPButton
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents xcmdSubmitVoidBill As MyXPButton.MyXPButton
    Friend WithEvents txtRedeemDate As System.Windows.Forms.Label
    Friend WithEvents txtCustomerName As System.Windows.Forms.Label
    Friend WithEvents txtReceiptNumber As System.Windows.Forms.Label
    Friend WithEvents lblReceiptNumber As System.Windows.Forms.Label
    Friend WithEvents lblRedeemDate As System.Windows.Forms.Label
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents cmdSearchBill As MyXPButton.MyXPButton
    Friend WithEvents dtpBillStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblBillPoint As System.Windows.Forms.Label
    Friend WithEvents lblBillTotalPoint As System.Windows.Forms.Label
    Friend WithEvents xcmdReprintBill As MyXPButton.MyXPButton
    Friend WithEvents picReprintTransaction As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisplayCompleteRedeemDetail))
        Me.dtpBillEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblToDate = New System.Windows.Forms.Label
        Me.lvwBillNumber = New System.Windows.Forms.ListView
        Me.chdNo = New System.Windows.Forms.ColumnHeader
        Me.chdVoidBillNumber = New System.Windows.Forms.ColumnHeader
        Me.chdMemberName = New System.Windows.Forms.ColumnHeader
        Me.chdTotalPoint = New System.Windows.Forms.ColumnHeader
        Me.lvwShowBillDetail = New System.Windows.Forms.ListView
        Me.chdVoidStatus = New System.Windows.Forms.ColumnHeader
        Me.chdVoidProductName = New System.Windows.Forms.ColumnHeader
        Me.chdVoidAmount = New System.Windows.Forms.ColumnHeader
        Me.chdVoidPointPerUnit = New System.Windows.Forms.ColumnHeader
        Me.chdVoidTotalPoint = New System.Windows.Forms.ColumnHeader
        Me.grbDisplayTransactionDetail = New System.Windows.Forms.GroupBox
        Me.lblBillTotalPoint = New System.Windows.Forms.Label
        Me.lblBillPoint = New System.Windows.Forms.Label
        Me.txtRedeemDate = New System.Windows.Forms.Label
        Me.txtCustomerName = New System.Windows.Forms.Label
        Me.txtReceiptNumber = New System.Windows.Forms.Label
        Me.lblReceiptNumber = New System.Windows.Forms.Label
        Me.lblRedeemDate = New System.Windows.Forms.Label
        Me.lblCustomerName = New System.Windows.Forms.Label
        Me.xcmdReprintBill = New MyXPButton.MyXPButton
        Me.xcmdSubmitVoidBill = New MyXPButton.MyXPButton
        Me.chkPrintVoidReceipt = New System.Windows.Forms.CheckBox
        Me.grbSearchCompleteTransactionDetail = New System.Windows.Forms.GroupBox
        Me.lblFromDate = New System.Windows.Forms.Label
        Me.cmdSearchBill = New MyXPButton.MyXPButton
        Me.dtpBillStartDate = New System.Windows.Forms.DateTimePicker
        Me.cmdSelectBill = New MyXPButton.MyXPButton
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.cmdClose = New MyXPButton.MyXPButton
        Me.lblHeader = New System.Windows.Forms.Label
        Me.picReprintTransaction = New System.Windows.Forms.PictureBox
        Me.picVoidTransaction = New System.Windows.Forms.PictureBox
        Me.grbDisplayTransactionDetail.SuspendLayout()
        Me.grbSearchCompleteTransactionDetail.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picReprintTransaction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVoidTransaction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpBillEndDate
        '
        Me.dtpBillEndDate.CalendarFont = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpBillEndDate.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpBillEndDate.Location = New System.Drawing.Point(102, 60)
        Me.dtpBillEndDate.Name = "dtpBillEndDate"
        Me.dtpBillEndDate.Size = New System.Drawing.Size(192, 27)
        Me.dtpBillEndDate.TabIndex = 1
        Me.dtpBillEndDate.Value = New Date(2003, 3, 27, 15, 21, 55, 593)
        '
        'lblToDate
        '
        Me.lblToDate.BackColor = System.Drawing.Color.Transparent
        Me.lblToDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblToDate.ForeColor = System.Drawing.Color.Navy
        Me.lblToDate.Location = New System.Drawing.Point(19, 63)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(32, 24)
        Me.lblToDate.TabIndex = 62
        Me.lblToDate.Text = "ถึง"
        '
        'lvwBillNumber
        '
        Me.lvwBillNumber.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdNo, Me.chdVoidBillNumber, Me.chdMemberName, Me.chdTotalPoint})
        Me.lvwBillNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwBillNumber.FullRowSelect = True
        Me.lvwBillNumber.GridLines = True
        Me.lvwBillNumber.Location = New System.Drawing.Point(7, 93)
        Me.lvwBillNumber.MultiSelect = False
        Me.lvwBillNumber.Name = "lvwBillNumber"
        Me.lvwBillNumber.Size = New System.Drawing.Size(466, 414)
        Me.lvwBillNumber.TabIndex = 5
        Me.lvwBillNumber.UseCompatibleStateImageBehavior = False
        Me.lvwBillNumber.View = System.Windows.Forms.View.Details
        '
        'chdNo
        '
        Me.chdNo.Text = ""
        Me.chdNo.Width = 20
        '
        'chdVoidBillNumber
        '
        Me.chdVoidBillNumber.Text = "เลขที่ใบเสร็จ"
        Me.chdVoidBillNumber.Width = 173
        '
        'chdMemberName
        '
        Me.chdMemberName.Text = "ชื่อสมาชิก"
        Me.chdMemberName.Width = 155
        '
        'chdTotalPoint
        '
        Me.chdTotalPoint.Text = "จำนวนแต้ม"
        Me.chdTotalPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdTotalPoint.Width = 89
        '
        'lvwShowBillDetail
        '
        Me.lvwShowBillDetail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdVoidStatus, Me.chdVoidProductName, Me.chdVoidAmount, Me.chdVoidPointPerUnit, Me.chdVoidTotalPoint})
        Me.lvwShowBillDetail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwShowBillDetail.FullRowSelect = True
        Me.lvwShowBillDetail.GridLines = True
        Me.lvwShowBillDetail.Location = New System.Drawing.Point(6, 111)
        Me.lvwShowBillDetail.Name = "lvwShowBillDetail"
        Me.lvwShowBillDetail.Size = New System.Drawing.Size(483, 399)
        Me.lvwShowBillDetail.TabIndex = 69
        Me.lvwShowBillDetail.UseCompatibleStateImageBehavior = False
        Me.lvwShowBillDetail.View = System.Windows.Forms.View.Details
        '
        'chdVoidStatus
        '
        Me.chdVoidStatus.Text = ""
        Me.chdVoidStatus.Width = 15
        '
        'chdVoidProductName
        '
        Me.chdVoidProductName.Text = "             รายการ"
        Me.chdVoidProductName.Width = 201
        '
        'chdVoidAmount
        '
        Me.chdVoidAmount.Text = "จำนวน"
        Me.chdVoidAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdVoidAmount.Width = 64
        '
        'chdVoidPointPerUnit
        '
        Me.chdVoidPointPerUnit.Text = "แต้ม/หน่วย"
        Me.chdVoidPointPerUnit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdVoidPointPerUnit.Width = 85
        '
        'chdVoidTotalPoint
        '
        Me.chdVoidTotalPoint.Text = "แต้มรวม "
        Me.chdVoidTotalPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdVoidTotalPoint.Width = 83
        '
        'grbDisplayTransactionDetail
        '
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblBillTotalPoint)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblBillPoint)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtRedeemDate)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtCustomerName)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtReceiptNumber)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblReceiptNumber)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblRedeemDate)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblCustomerName)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.xcmdReprintBill)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.xcmdSubmitVoidBill)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.chkPrintVoidReceipt)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lvwShowBillDetail)
        Me.grbDisplayTransactionDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbDisplayTransactionDetail.Location = New System.Drawing.Point(495, 73)
        Me.grbDisplayTransactionDetail.Name = "grbDisplayTransactionDetail"
        Me.grbDisplayTransactionDetail.Size = New System.Drawing.Size(495, 563)
        Me.grbDisplayTransactionDetail.TabIndex = 2
        Me.grbDisplayTransactionDetail.TabStop = False
        Me.grbDisplayTransactionDetail.Text = "รายละเอียดของการแลกแต้ม"
        '
        'lblBillTotalPoint
        '
        Me.lblBillTotalPoint.AutoSize = True
        Me.lblBillTotalPoint.BackColor = System.Drawing.Color.Transparent
        Me.lblBillTotalPoint.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblBillTotalPoint.ForeColor = System.Drawing.Color.Navy
        Me.lblBillTotalPoint.Location = New System.Drawing.Point(173, 519)
        Me.lblBillTotalPoint.Name = "lblBillTotalPoint"
        Me.lblBillTotalPoint.Size = New System.Drawing.Size(156, 19)
        Me.lblBillTotalPoint.TabIndex = 118
        Me.lblBillTotalPoint.Text = "จำนวนแต้มทั้งหมด :"
        Me.lblBillTotalPoint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBillPoint
        '
        Me.lblBillPoint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblBillPoint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBillPoint.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblBillPoint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblBillPoint.Location = New System.Drawing.Point(335, 516)
        Me.lblBillPoint.Name = "lblBillPoint"
        Me.lblBillPoint.Size = New System.Drawing.Size(145, 24)
        Me.lblBillPoint.TabIndex = 119
        Me.lblBillPoint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRedeemDate
        '
        Me.txtRedeemDate.BackColor = System.Drawing.Color.LightCyan
        Me.txtRedeemDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRedeemDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtRedeemDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRedeemDate.Location = New System.Drawing.Point(113, 72)
        Me.txtRedeemDate.Name = "txtRedeemDate"
        Me.txtRedeemDate.Size = New System.Drawing.Size(222, 24)
        Me.txtRedeemDate.TabIndex = 115
        Me.txtRedeemDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCustomerName
        '
        Me.txtCustomerName.BackColor = System.Drawing.Color.LightCyan
        Me.txtCustomerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCustomerName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCustomerName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCustomerName.Location = New System.Drawing.Point(113, 46)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Size = New System.Drawing.Size(222, 24)
        Me.txtCustomerName.TabIndex = 116
        Me.txtCustomerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtReceiptNumber
        '
        Me.txtReceiptNumber.BackColor = System.Drawing.Color.LightCyan
        Me.txtReceiptNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReceiptNumber.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtReceiptNumber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtReceiptNumber.Location = New System.Drawing.Point(113, 20)
        Me.txtReceiptNumber.Name = "txtReceiptNumber"
        Me.txtReceiptNumber.Size = New System.Drawing.Size(222, 24)
        Me.txtReceiptNumber.TabIndex = 114
        Me.txtReceiptNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblReceiptNumber
        '
        Me.lblReceiptNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblReceiptNumber.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblReceiptNumber.ForeColor = System.Drawing.Color.Navy
        Me.lblReceiptNumber.Location = New System.Drawing.Point(5, 20)
        Me.lblReceiptNumber.Name = "lblReceiptNumber"
        Me.lblReceiptNumber.Size = New System.Drawing.Size(110, 18)
        Me.lblReceiptNumber.TabIndex = 111
        Me.lblReceiptNumber.Text = "เลขที่ใบเสร็จ :"
        Me.lblReceiptNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRedeemDate
        '
        Me.lblRedeemDate.BackColor = System.Drawing.Color.Transparent
        Me.lblRedeemDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblRedeemDate.ForeColor = System.Drawing.Color.Navy
        Me.lblRedeemDate.Location = New System.Drawing.Point(5, 74)
        Me.lblRedeemDate.Name = "lblRedeemDate"
        Me.lblRedeemDate.Size = New System.Drawing.Size(110, 18)
        Me.lblRedeemDate.TabIndex = 113
        Me.lblRedeemDate.Text = "วันที่แลก :"
        Me.lblRedeemDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCustomerName
        '
        Me.lblCustomerName.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomerName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCustomerName.ForeColor = System.Drawing.Color.Navy
        Me.lblCustomerName.Location = New System.Drawing.Point(5, 46)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(110, 18)
        Me.lblCustomerName.TabIndex = 112
        Me.lblCustomerName.Text = "ชื่อลูกค้า :"
        Me.lblCustomerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'xcmdReprintBill
        '
        Me.xcmdReprintBill.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdReprintBill.BackColor = System.Drawing.Color.Transparent
        Me.xcmdReprintBill.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdReprintBill.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdReprintBill.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdReprintBill.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdReprintBill.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdReprintBill.ForeColor = System.Drawing.Color.Navy
        Me.xcmdReprintBill.Image = CType(resources.GetObject("xcmdReprintBill.Image"), System.Drawing.Image)
        Me.xcmdReprintBill.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdReprintBill.Location = New System.Drawing.Point(344, 19)
        Me.xcmdReprintBill.Name = "xcmdReprintBill"
        Me.xcmdReprintBill.Size = New System.Drawing.Size(144, 78)
        Me.xcmdReprintBill.TabIndex = 120
        Me.xcmdReprintBill.Text = "พิมพ์ใบเสร็จ"
        Me.xcmdReprintBill.UseVisualStyleBackColor = False
        '
        'xcmdSubmitVoidBill
        '
        Me.xcmdSubmitVoidBill.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSubmitVoidBill.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSubmitVoidBill.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSubmitVoidBill.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdSubmitVoidBill.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSubmitVoidBill.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdSubmitVoidBill.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSubmitVoidBill.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSubmitVoidBill.Image = CType(resources.GetObject("xcmdSubmitVoidBill.Image"), System.Drawing.Image)
        Me.xcmdSubmitVoidBill.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdSubmitVoidBill.Location = New System.Drawing.Point(344, 19)
        Me.xcmdSubmitVoidBill.Name = "xcmdSubmitVoidBill"
        Me.xcmdSubmitVoidBill.Size = New System.Drawing.Size(144, 78)
        Me.xcmdSubmitVoidBill.TabIndex = 117
        Me.xcmdSubmitVoidBill.Text = "ยกเลิกใบเสร็จ"
        Me.xcmdSubmitVoidBill.UseVisualStyleBackColor = False
        '
        'chkPrintVoidReceipt
        '
        Me.chkPrintVoidReceipt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.chkPrintVoidReceipt.ForeColor = System.Drawing.Color.Navy
        Me.chkPrintVoidReceipt.Location = New System.Drawing.Point(6, 530)
        Me.chkPrintVoidReceipt.Name = "chkPrintVoidReceipt"
        Me.chkPrintVoidReceipt.Size = New System.Drawing.Size(153, 24)
        Me.chkPrintVoidReceipt.TabIndex = 76
        Me.chkPrintVoidReceipt.Text = "พิมพ์ใบเสร็จที่ยกเลิก"
        '
        'grbSearchCompleteTransactionDetail
        '
        Me.grbSearchCompleteTransactionDetail.Controls.Add(Me.lblFromDate)
        Me.grbSearchCompleteTransactionDetail.Controls.Add(Me.cmdSearchBill)
        Me.grbSearchCompleteTransactionDetail.Controls.Add(Me.dtpBillStartDate)
        Me.grbSearchCompleteTransactionDetail.Controls.Add(Me.dtpBillEndDate)
        Me.grbSearchCompleteTransactionDetail.Controls.Add(Me.lblToDate)
        Me.grbSearchCompleteTransactionDetail.Controls.Add(Me.cmdSelectBill)
        Me.grbSearchCompleteTransactionDetail.Controls.Add(Me.lvwBillNumber)
        Me.grbSearchCompleteTransactionDetail.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbSearchCompleteTransactionDetail.Location = New System.Drawing.Point(5, 73)
        Me.grbSearchCompleteTransactionDetail.Name = "grbSearchCompleteTransactionDetail"
        Me.grbSearchCompleteTransactionDetail.Size = New System.Drawing.Size(484, 563)
        Me.grbSearchCompleteTransactionDetail.TabIndex = 1
        Me.grbSearchCompleteTransactionDetail.TabStop = False
        Me.grbSearchCompleteTransactionDetail.Text = "ค้นหาใบเสร็จที่ต้องการ"
        '
        'lblFromDate
        '
        Me.lblFromDate.BackColor = System.Drawing.Color.Transparent
        Me.lblFromDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblFromDate.ForeColor = System.Drawing.Color.Navy
        Me.lblFromDate.Location = New System.Drawing.Point(18, 27)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Size = New System.Drawing.Size(66, 24)
        Me.lblFromDate.TabIndex = 109
        Me.lblFromDate.Text = "วันที่"
        '
        'cmdSearchBill
        '
        Me.cmdSearchBill.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdSearchBill.BackColor = System.Drawing.Color.Transparent
        Me.cmdSearchBill.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdSearchBill.BtnStyle = MyXPButton.emunType.XPStyle.OfficeXP
        Me.cmdSearchBill.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdSearchBill.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdSearchBill.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearchBill.ForeColor = System.Drawing.Color.Navy
        Me.cmdSearchBill.Image = CType(resources.GetObject("cmdSearchBill.Image"), System.Drawing.Image)
        Me.cmdSearchBill.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSearchBill.Location = New System.Drawing.Point(311, 27)
        Me.cmdSearchBill.Name = "cmdSearchBill"
        Me.cmdSearchBill.Size = New System.Drawing.Size(162, 43)
        Me.cmdSearchBill.TabIndex = 108
        Me.cmdSearchBill.Text = "แสดงรายการค้นหา"
        Me.cmdSearchBill.UseVisualStyleBackColor = False
        '
        'dtpBillStartDate
        '
        Me.dtpBillStartDate.CalendarFont = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpBillStartDate.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.dtpBillStartDate.Location = New System.Drawing.Point(102, 27)
        Me.dtpBillStartDate.Name = "dtpBillStartDate"
        Me.dtpBillStartDate.Size = New System.Drawing.Size(192, 27)
        Me.dtpBillStartDate.TabIndex = 106
        '
        'cmdSelectBill
        '
        Me.cmdSelectBill.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdSelectBill.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdSelectBill.BtnStyle = MyXPButton.emunType.XPStyle.OfficeXP
        Me.cmdSelectBill.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdSelectBill.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdSelectBill.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cmdSelectBill.ForeColor = System.Drawing.Color.Navy
        Me.cmdSelectBill.Location = New System.Drawing.Point(169, 513)
        Me.cmdSelectBill.Name = "cmdSelectBill"
        Me.cmdSelectBill.Size = New System.Drawing.Size(146, 41)
        Me.cmdSelectBill.TabIndex = 6
        Me.cmdSelectBill.Text = "เลือกใบเสร็จ"
        '
        'pnlHeader
        '
        Me.pnlHeader.Border = True
        Me.pnlHeader.BorderColor = System.Drawing.Color.Gray
        Me.pnlHeader.BorderWidth = 1
        Me.pnlHeader.Caption = False
        Me.pnlHeader.CaptionBeginColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(155, Byte), Integer))
        Me.pnlHeader.CaptionEndColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.pnlHeader.CaptionGradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.CaptionHeight = 24
        Me.pnlHeader.CaptionText = "Panel"
        Me.pnlHeader.CaptionTextAlignment = System.Drawing.StringAlignment.Near
        Me.pnlHeader.CaptionTextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.cmdClose)
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Controls.Add(Me.picReprintTransaction)
        Me.pnlHeader.Controls.Add(Me.picVoidTransaction)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlHeader.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlHeader.GradientStart = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlHeader.IconVisible = False
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PanelIcon = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(1002, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Office2003
        Me.pnlHeader.TabIndex = 77
        Me.pnlHeader.TextAntialias = True
        '
        'cmdClose
        '
        Me.cmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdClose.BackColor = System.Drawing.Color.Transparent
        Me.cmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdClose.BtnStyle = MyXPButton.emunType.XPStyle.Glass
        Me.cmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.Color.Maroon
        Me.cmdClose.Location = New System.Drawing.Point(876, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(108, 50)
        Me.cmdClose.TabIndex = 46
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(100, 14)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(270, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "การยกเลิกใบเสร็จ (Void Bill)"
        '
        'picReprintTransaction
        '
        Me.picReprintTransaction.BackColor = System.Drawing.Color.Transparent
        Me.picReprintTransaction.Image = CType(resources.GetObject("picReprintTransaction.Image"), System.Drawing.Image)
        Me.picReprintTransaction.Location = New System.Drawing.Point(24, 8)
        Me.picReprintTransaction.Name = "picReprintTransaction"
        Me.picReprintTransaction.Size = New System.Drawing.Size(51, 50)
        Me.picReprintTransaction.TabIndex = 48
        Me.picReprintTransaction.TabStop = False
        '
        'picVoidTransaction
        '
        Me.picVoidTransaction.BackColor = System.Drawing.Color.Transparent
        Me.picVoidTransaction.Image = CType(resources.GetObject("picVoidTransaction.Image"), System.Drawing.Image)
        Me.picVoidTransaction.Location = New System.Drawing.Point(24, 8)
        Me.picVoidTransaction.Name = "picVoidTransaction"
        Me.picVoidTransaction.Size = New System.Drawing.Size(51, 50)
        Me.picVoidTransaction.TabIndex = 47
        Me.picVoidTransaction.TabStop = False
        '
        'frmDisplayCompleteRedeemDetail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(1002, 651)
        Me.Controls.Add(Me.grbDisplayTransactionDetail)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.grbSearchCompleteTransactionDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayCompleteRedeemDetail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Display Complete Transaction Detail"
        Me.grbDisplayTransactionDetail.ResumeLayout(False)
        Me.grbDisplayTransactionDetail.PerformLayout()
        Me.grbSearchCompleteTransactionDetail.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picReprintTransaction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVoidTransaction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
