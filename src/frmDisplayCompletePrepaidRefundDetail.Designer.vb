Partial Class frmDisplayCompletePrepaidRefundDetail
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblToDate As System.Windows.Forms.Label
    Friend WithEvents chdVoidBillNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents grbDisplayTransactionDetail As System.Windows.Forms.GroupBox
    Friend WithEvents grbSearchCompleteTransactionDetail As System.Windows.Forms.GroupBox
    Friend WithEvents dtpBillEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lvwBillNumber As System.Windows.Forms.ListView
    Friend WithEvents cmdSelectBill As MyXPButton.MyXPButton
    Friend WithEvents chkPrintVoidReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents chdPrepaidCardNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdTotalPoint As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblFromDate As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents picVoidTransaction As System.Windows.Forms.PictureBox
    Friend WithEvents cmdClose As MyXPButton.MyXPButton
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents xcmdSubmitVoidBill As MyXPButton.MyXPButton
    Friend WithEvents txtRefundDate As System.Windows.Forms.Label
    Friend WithEvents txtCardNo As System.Windows.Forms.Label
    Friend WithEvents txtReceiptNumber As System.Windows.Forms.Label
    Friend WithEvents lblReceiptNumber As System.Windows.Forms.Label
    Friend WithEvents lblRefundDate As System.Windows.Forms.Label
    Friend WithEvents lblCardNo As System.Windows.Forms.Label
    Friend WithEvents cmdSearchBill As MyXPButton.MyXPButton
    Friend WithEvents dtpBillStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents xcmdReprintBill As MyXPButton.MyXPButton
    Friend WithEvents picReprintTransaction As System.Windows.Forms.PictureBox
    Friend WithEvents lblRefundAmount As System.Windows.Forms.Label
    Private WithEvents lblRefundNote As System.Windows.Forms.Label
    Friend WithEvents txtTopupAmount As System.Windows.Forms.Label
    Friend WithEvents lblTopupAmount As System.Windows.Forms.Label
    Friend WithEvents txtRefundAmount As System.Windows.Forms.Label
    Friend WithEvents txtTopupReceiptNo As System.Windows.Forms.Label
    Friend WithEvents lblTopupReceiptNo As System.Windows.Forms.Label
    Friend WithEvents txtRefundNote As System.Windows.Forms.Label
    Friend WithEvents txtMemberCode As System.Windows.Forms.Label
    Friend WithEvents lblMemberCode As System.Windows.Forms.Label
    Friend WithEvents txtMemberName As System.Windows.Forms.Label
    Friend WithEvents lblMemberName As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisplayCompletePrepaidRefundDetail))
        Me.dtpBillEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblToDate = New System.Windows.Forms.Label
        Me.lvwBillNumber = New System.Windows.Forms.ListView
        Me.chdNo = New System.Windows.Forms.ColumnHeader
        Me.chdVoidBillNumber = New System.Windows.Forms.ColumnHeader
        Me.chdPrepaidCardNo = New System.Windows.Forms.ColumnHeader
        Me.chdTotalPoint = New System.Windows.Forms.ColumnHeader
        Me.grbDisplayTransactionDetail = New System.Windows.Forms.GroupBox
        Me.txtMemberName = New System.Windows.Forms.Label
        Me.lblMemberName = New System.Windows.Forms.Label
        Me.txtMemberCode = New System.Windows.Forms.Label
        Me.lblMemberCode = New System.Windows.Forms.Label
        Me.txtRefundNote = New System.Windows.Forms.Label
        Me.txtTopupReceiptNo = New System.Windows.Forms.Label
        Me.lblTopupReceiptNo = New System.Windows.Forms.Label
        Me.txtRefundAmount = New System.Windows.Forms.Label
        Me.lblRefundAmount = New System.Windows.Forms.Label
        Me.lblRefundNote = New System.Windows.Forms.Label
        Me.txtTopupAmount = New System.Windows.Forms.Label
        Me.lblTopupAmount = New System.Windows.Forms.Label
        Me.txtRefundDate = New System.Windows.Forms.Label
        Me.txtCardNo = New System.Windows.Forms.Label
        Me.txtReceiptNumber = New System.Windows.Forms.Label
        Me.lblReceiptNumber = New System.Windows.Forms.Label
        Me.lblRefundDate = New System.Windows.Forms.Label
        Me.lblCardNo = New System.Windows.Forms.Label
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
        Me.lvwBillNumber.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdNo, Me.chdVoidBillNumber, Me.chdPrepaidCardNo, Me.chdTotalPoint})
        Me.lvwBillNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwBillNumber.FullRowSelect = True
        Me.lvwBillNumber.GridLines = True
        Me.lvwBillNumber.Location = New System.Drawing.Point(7, 93)
        Me.lvwBillNumber.MultiSelect = False
        Me.lvwBillNumber.Name = "lvwBillNumber"
        Me.lvwBillNumber.Size = New System.Drawing.Size(466, 365)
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
        'chdPrepaidCardNo
        '
        Me.chdPrepaidCardNo.Text = "Card No."
        Me.chdPrepaidCardNo.Width = 155
        '
        'chdTotalPoint
        '
        Me.chdTotalPoint.Text = "เงินที่คืน"
        Me.chdTotalPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdTotalPoint.Width = 89
        '
        'grbDisplayTransactionDetail
        '
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtMemberName)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblMemberName)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtMemberCode)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblMemberCode)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtRefundNote)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtTopupReceiptNo)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblTopupReceiptNo)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtRefundAmount)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblRefundAmount)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblRefundNote)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtTopupAmount)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblTopupAmount)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtRefundDate)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtCardNo)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.txtReceiptNumber)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblReceiptNumber)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblRefundDate)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.lblCardNo)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.xcmdReprintBill)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.xcmdSubmitVoidBill)
        Me.grbDisplayTransactionDetail.Controls.Add(Me.chkPrintVoidReceipt)
        Me.grbDisplayTransactionDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbDisplayTransactionDetail.Location = New System.Drawing.Point(495, 73)
        Me.grbDisplayTransactionDetail.Name = "grbDisplayTransactionDetail"
        Me.grbDisplayTransactionDetail.Size = New System.Drawing.Size(495, 516)
        Me.grbDisplayTransactionDetail.TabIndex = 2
        Me.grbDisplayTransactionDetail.TabStop = False
        Me.grbDisplayTransactionDetail.Text = "รายละเอียดของการคืนเงิน"
        '
        'txtMemberName
        '
        Me.txtMemberName.BackColor = System.Drawing.Color.LightCyan
        Me.txtMemberName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemberName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMemberName.Location = New System.Drawing.Point(211, 107)
        Me.txtMemberName.Name = "txtMemberName"
        Me.txtMemberName.Size = New System.Drawing.Size(222, 24)
        Me.txtMemberName.TabIndex = 153
        Me.txtMemberName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMemberName
        '
        Me.lblMemberName.BackColor = System.Drawing.Color.Transparent
        Me.lblMemberName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberName.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberName.Location = New System.Drawing.Point(5, 112)
        Me.lblMemberName.Name = "lblMemberName"
        Me.lblMemberName.Size = New System.Drawing.Size(110, 18)
        Me.lblMemberName.TabIndex = 152
        Me.lblMemberName.Text = "ชื่อสมาชิก :"
        Me.lblMemberName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMemberCode
        '
        Me.txtMemberCode.BackColor = System.Drawing.Color.LightCyan
        Me.txtMemberCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemberCode.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMemberCode.Location = New System.Drawing.Point(211, 76)
        Me.txtMemberCode.Name = "txtMemberCode"
        Me.txtMemberCode.Size = New System.Drawing.Size(222, 24)
        Me.txtMemberCode.TabIndex = 151
        Me.txtMemberCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMemberCode
        '
        Me.lblMemberCode.BackColor = System.Drawing.Color.Transparent
        Me.lblMemberCode.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberCode.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberCode.Location = New System.Drawing.Point(6, 79)
        Me.lblMemberCode.Name = "lblMemberCode"
        Me.lblMemberCode.Size = New System.Drawing.Size(110, 18)
        Me.lblMemberCode.TabIndex = 150
        Me.lblMemberCode.Text = "รหัสสมาชิก :"
        Me.lblMemberCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRefundNote
        '
        Me.txtRefundNote.BackColor = System.Drawing.Color.LightCyan
        Me.txtRefundNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRefundNote.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtRefundNote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRefundNote.Location = New System.Drawing.Point(212, 262)
        Me.txtRefundNote.Name = "txtRefundNote"
        Me.txtRefundNote.Size = New System.Drawing.Size(223, 128)
        Me.txtRefundNote.TabIndex = 149
        '
        'txtTopupReceiptNo
        '
        Me.txtTopupReceiptNo.BackColor = System.Drawing.Color.LightCyan
        Me.txtTopupReceiptNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTopupReceiptNo.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTopupReceiptNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTopupReceiptNo.Location = New System.Drawing.Point(212, 168)
        Me.txtTopupReceiptNo.Name = "txtTopupReceiptNo"
        Me.txtTopupReceiptNo.Size = New System.Drawing.Size(223, 24)
        Me.txtTopupReceiptNo.TabIndex = 148
        Me.txtTopupReceiptNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTopupReceiptNo
        '
        Me.lblTopupReceiptNo.BackColor = System.Drawing.Color.Transparent
        Me.lblTopupReceiptNo.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblTopupReceiptNo.ForeColor = System.Drawing.Color.Navy
        Me.lblTopupReceiptNo.Location = New System.Drawing.Point(10, 175)
        Me.lblTopupReceiptNo.Name = "lblTopupReceiptNo"
        Me.lblTopupReceiptNo.Size = New System.Drawing.Size(208, 18)
        Me.lblTopupReceiptNo.TabIndex = 147
        Me.lblTopupReceiptNo.Text = "เลขที่ใบเสร็จการเติมเงิน:"
        Me.lblTopupReceiptNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRefundAmount
        '
        Me.txtRefundAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRefundAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRefundAmount.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtRefundAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRefundAmount.Location = New System.Drawing.Point(212, 228)
        Me.txtRefundAmount.Name = "txtRefundAmount"
        Me.txtRefundAmount.Size = New System.Drawing.Size(223, 24)
        Me.txtRefundAmount.TabIndex = 146
        Me.txtRefundAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRefundAmount
        '
        Me.lblRefundAmount.AutoSize = True
        Me.lblRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblRefundAmount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblRefundAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblRefundAmount.Location = New System.Drawing.Point(12, 231)
        Me.lblRefundAmount.Name = "lblRefundAmount"
        Me.lblRefundAmount.Size = New System.Drawing.Size(116, 18)
        Me.lblRefundAmount.TabIndex = 145
        Me.lblRefundAmount.Text = "จำนวนเงินที่คืน :"
        Me.lblRefundAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRefundNote
        '
        Me.lblRefundNote.AutoSize = True
        Me.lblRefundNote.BackColor = System.Drawing.Color.Transparent
        Me.lblRefundNote.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblRefundNote.ForeColor = System.Drawing.Color.Navy
        Me.lblRefundNote.Location = New System.Drawing.Point(12, 262)
        Me.lblRefundNote.Name = "lblRefundNote"
        Me.lblRefundNote.Size = New System.Drawing.Size(82, 18)
        Me.lblRefundNote.TabIndex = 139
        Me.lblRefundNote.Text = "หมายเหตุ :"
        Me.lblRefundNote.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTopupAmount
        '
        Me.txtTopupAmount.BackColor = System.Drawing.Color.LightCyan
        Me.txtTopupAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTopupAmount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTopupAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTopupAmount.Location = New System.Drawing.Point(212, 198)
        Me.txtTopupAmount.Name = "txtTopupAmount"
        Me.txtTopupAmount.Size = New System.Drawing.Size(223, 24)
        Me.txtTopupAmount.TabIndex = 141
        Me.txtTopupAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTopupAmount
        '
        Me.lblTopupAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTopupAmount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblTopupAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblTopupAmount.Location = New System.Drawing.Point(12, 201)
        Me.lblTopupAmount.Name = "lblTopupAmount"
        Me.lblTopupAmount.Size = New System.Drawing.Size(147, 18)
        Me.lblTopupAmount.TabIndex = 140
        Me.lblTopupAmount.Text = "จำนวนเงินเติม :"
        Me.lblTopupAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRefundDate
        '
        Me.txtRefundDate.BackColor = System.Drawing.Color.LightCyan
        Me.txtRefundDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRefundDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtRefundDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRefundDate.Location = New System.Drawing.Point(212, 138)
        Me.txtRefundDate.Name = "txtRefundDate"
        Me.txtRefundDate.Size = New System.Drawing.Size(222, 24)
        Me.txtRefundDate.TabIndex = 115
        Me.txtRefundDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCardNo
        '
        Me.txtCardNo.BackColor = System.Drawing.Color.LightCyan
        Me.txtCardNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCardNo.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCardNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCardNo.Location = New System.Drawing.Point(212, 46)
        Me.txtCardNo.Name = "txtCardNo"
        Me.txtCardNo.Size = New System.Drawing.Size(222, 24)
        Me.txtCardNo.TabIndex = 116
        Me.txtCardNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtReceiptNumber
        '
        Me.txtReceiptNumber.BackColor = System.Drawing.Color.LightCyan
        Me.txtReceiptNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReceiptNumber.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtReceiptNumber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtReceiptNumber.Location = New System.Drawing.Point(211, 17)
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
        'lblRefundDate
        '
        Me.lblRefundDate.BackColor = System.Drawing.Color.Transparent
        Me.lblRefundDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblRefundDate.ForeColor = System.Drawing.Color.Navy
        Me.lblRefundDate.Location = New System.Drawing.Point(6, 143)
        Me.lblRefundDate.Name = "lblRefundDate"
        Me.lblRefundDate.Size = New System.Drawing.Size(110, 18)
        Me.lblRefundDate.TabIndex = 113
        Me.lblRefundDate.Text = "วันที่คืนเงิน :"
        Me.lblRefundDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCardNo
        '
        Me.lblCardNo.BackColor = System.Drawing.Color.Transparent
        Me.lblCardNo.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCardNo.ForeColor = System.Drawing.Color.Navy
        Me.lblCardNo.Location = New System.Drawing.Point(6, 49)
        Me.lblCardNo.Name = "lblCardNo"
        Me.lblCardNo.Size = New System.Drawing.Size(110, 18)
        Me.lblCardNo.TabIndex = 112
        Me.lblCardNo.Text = "Card No. :"
        Me.lblCardNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'xcmdReprintBill
        '
        Me.xcmdReprintBill.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdReprintBill.BackColor = System.Drawing.Color.Transparent
        Me.xcmdReprintBill.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdReprintBill.BtnStyle = MyXPButton.emunType.XPStyle.Standard
        Me.xcmdReprintBill.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdReprintBill.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdReprintBill.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdReprintBill.ForeColor = System.Drawing.Color.Navy
        Me.xcmdReprintBill.Image = CType(resources.GetObject("xcmdReprintBill.Image"), System.Drawing.Image)
        Me.xcmdReprintBill.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdReprintBill.Location = New System.Drawing.Point(212, 403)
        Me.xcmdReprintBill.Name = "xcmdReprintBill"
        Me.xcmdReprintBill.Size = New System.Drawing.Size(175, 78)
        Me.xcmdReprintBill.TabIndex = 120
        Me.xcmdReprintBill.Text = "พิมพ์ใบเสร็จ"
        Me.xcmdReprintBill.UseVisualStyleBackColor = False
        '
        'xcmdSubmitVoidBill
        '
        Me.xcmdSubmitVoidBill.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSubmitVoidBill.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSubmitVoidBill.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSubmitVoidBill.BtnStyle = MyXPButton.emunType.XPStyle.Standard
        Me.xcmdSubmitVoidBill.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSubmitVoidBill.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdSubmitVoidBill.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSubmitVoidBill.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSubmitVoidBill.Image = CType(resources.GetObject("xcmdSubmitVoidBill.Image"), System.Drawing.Image)
        Me.xcmdSubmitVoidBill.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdSubmitVoidBill.Location = New System.Drawing.Point(212, 403)
        Me.xcmdSubmitVoidBill.Name = "xcmdSubmitVoidBill"
        Me.xcmdSubmitVoidBill.Size = New System.Drawing.Size(175, 78)
        Me.xcmdSubmitVoidBill.TabIndex = 117
        Me.xcmdSubmitVoidBill.Text = "ยกเลิกใบเสร็จ"
        Me.xcmdSubmitVoidBill.UseVisualStyleBackColor = False
        '
        'chkPrintVoidReceipt
        '
        Me.chkPrintVoidReceipt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.chkPrintVoidReceipt.ForeColor = System.Drawing.Color.Navy
        Me.chkPrintVoidReceipt.Location = New System.Drawing.Point(29, 457)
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
        Me.grbSearchCompleteTransactionDetail.Size = New System.Drawing.Size(484, 516)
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
        Me.cmdSearchBill.BtnStyle = MyXPButton.emunType.XPStyle.VistaTriColor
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
        Me.cmdSelectBill.BtnStyle = MyXPButton.emunType.XPStyle.VistaTriColor
        Me.cmdSelectBill.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdSelectBill.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdSelectBill.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cmdSelectBill.ForeColor = System.Drawing.Color.Navy
        Me.cmdSelectBill.Location = New System.Drawing.Point(172, 464)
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
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.FLAT
        Me.pnlHeader.TabIndex = 77
        Me.pnlHeader.TextAntialias = True
        '
        'cmdClose
        '
        Me.cmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdClose.BackColor = System.Drawing.Color.Transparent
        Me.cmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdClose.BtnStyle = MyXPButton.emunType.XPStyle.flat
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
        'frmDisplayCompletePrepaidRefundDetail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(1002, 597)
        Me.Controls.Add(Me.grbDisplayTransactionDetail)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.grbSearchCompleteTransactionDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayCompletePrepaidRefundDetail"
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
