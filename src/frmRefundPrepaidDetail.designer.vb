Partial Class frmRefundPrepaidDetail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRefundPrepaidDetail))
        Me.txtAfterRefundAmount = New System.Windows.Forms.TextBox
        Me.lblAfterRefundAmount = New System.Windows.Forms.Label
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.xcmdReprintRefund = New MyXPButton.MyXPButton
        Me.picHeader = New System.Windows.Forms.PictureBox
        Me.xcmdClose = New MyXPButton.MyXPButton
        Me.lblHeader = New System.Windows.Forms.Label
        Me.xcmdVoidRefund = New MyXPButton.MyXPButton
        Me.xcmdRefundPrepaid = New MyXPButton.MyXPButton
        Me.txtRefundNote = New System.Windows.Forms.TextBox
        Me.lblRefundNote = New System.Windows.Forms.Label
        Me.grbPrepaidInfo = New System.Windows.Forms.GroupBox
        Me.txtCardExpireDate = New System.Windows.Forms.TextBox
        Me.txtMemberName = New System.Windows.Forms.TextBox
        Me.txtMemberCode = New System.Windows.Forms.TextBox
        Me.lblMemberName = New System.Windows.Forms.Label
        Me.lblMemberCode = New System.Windows.Forms.Label
        Me.lblCardExpireDate = New System.Windows.Forms.Label
        Me.txtCurrentPrepaidAmount = New System.Windows.Forms.Label
        Me.lblCurrentPrepaidAmount = New System.Windows.Forms.Label
        Me.lblPrepaidCardNo = New System.Windows.Forms.Label
        Me.txtPrepaidCardNo = New System.Windows.Forms.TextBox
        Me.cmdSelectBill = New MyXPButton.MyXPButton
        Me.lvwBillNumber = New System.Windows.Forms.ListView
        Me.chdNo = New System.Windows.Forms.ColumnHeader
        Me.chdBillNumber = New System.Windows.Forms.ColumnHeader
        Me.chdTopupDate = New System.Windows.Forms.ColumnHeader
        Me.chdTopupAmount = New System.Windows.Forms.ColumnHeader
        Me.pnlKeyPad = New System.Windows.Forms.Panel
        Me.cmdKeyPadSeven = New MyXPButton.MyXPButton
        Me.cmdKeyPadSix = New MyXPButton.MyXPButton
        Me.cmdKeyPadEight = New MyXPButton.MyXPButton
        Me.cmdKeyPadOne = New MyXPButton.MyXPButton
        Me.cmdKeyPadClear = New MyXPButton.MyXPButton
        Me.cmdKeyPadNine = New MyXPButton.MyXPButton
        Me.cmdKeyPadBack = New MyXPButton.MyXPButton
        Me.cmdKeyPadTwo = New MyXPButton.MyXPButton
        Me.cmdKeyPadZero = New MyXPButton.MyXPButton
        Me.cmdKeyPadFour = New MyXPButton.MyXPButton
        Me.cmdKeyPadFive = New MyXPButton.MyXPButton
        Me.cmdKeyPadThree = New MyXPButton.MyXPButton
        Me.pnlFooter = New ExtendedDotNET.Controls.Panels.Panel
        Me.lblFooter = New System.Windows.Forms.Label
        Me.grbRefundDetail = New System.Windows.Forms.GroupBox
        Me.lblRefundAmount = New System.Windows.Forms.Label
        Me.txtRefundAmount = New System.Windows.Forms.TextBox
        Me.txtAlreadyRefundAmount = New System.Windows.Forms.Label
        Me.lblAlreadyRefundAmount = New System.Windows.Forms.Label
        Me.txtTopupAmount = New System.Windows.Forms.Label
        Me.lblTopupAmount = New System.Windows.Forms.Label
        Me.txtTopupDate = New System.Windows.Forms.Label
        Me.txtReceiptNumber = New System.Windows.Forms.Label
        Me.lblReceiptNumber = New System.Windows.Forms.Label
        Me.lblTopupDate = New System.Windows.Forms.Label
        Me.pnlHeader.SuspendLayout()
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbPrepaidInfo.SuspendLayout()
        Me.pnlKeyPad.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        Me.grbRefundDetail.SuspendLayout()
        Me.SuspendLayout()
        Me.txtAfterRefundAmount.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.txtAfterRefundAmount.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtAfterRefundAmount.ForeColor = System.Drawing.Color.Navy
        Me.txtAfterRefundAmount.Location = New System.Drawing.Point(193, 385)
        Me.txtAfterRefundAmount.Name = "txtAfterRefundAmount"
        Me.txtAfterRefundAmount.ReadOnly = True
        Me.txtAfterRefundAmount.Size = New System.Drawing.Size(196, 30)
        Me.txtAfterRefundAmount.TabIndex = 5
        Me.txtAfterRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lblAfterRefundAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblAfterRefundAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblAfterRefundAmount.Location = New System.Drawing.Point(6, 385)
        Me.lblAfterRefundAmount.Name = "lblAfterRefundAmount"
        Me.lblAfterRefundAmount.Size = New System.Drawing.Size(181, 24)
        Me.lblAfterRefundAmount.TabIndex = 15
        Me.lblAfterRefundAmount.Text = "จำนวนเงินหลังคืนเงิน"
        Me.lblAfterRefundAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pnlHeader.Border = True
        Me.pnlHeader.BorderColor = System.Drawing.Color.Gray
        Me.pnlHeader.BorderWidth = 1
        Me.pnlHeader.Caption = False
        Me.pnlHeader.CaptionBeginColor = System.Drawing.Color.FromArgb(255, 225, 155)
        Me.pnlHeader.CaptionEndColor = System.Drawing.Color.FromArgb(255, 165, 78)
        Me.pnlHeader.CaptionGradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.CaptionHeight = 24
        Me.pnlHeader.CaptionText = "Panel"
        Me.pnlHeader.CaptionTextAlignment = System.Drawing.StringAlignment.Near
        Me.pnlHeader.CaptionTextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.pnlHeader.Controls.Add(Me.xcmdReprintRefund)
        Me.pnlHeader.Controls.Add(Me.picHeader)
        Me.pnlHeader.Controls.Add(Me.xcmdClose)
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Controls.Add(Me.xcmdVoidRefund)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlHeader.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.GradientEnd = System.Drawing.Color.FromArgb(175, 210, 255)
        Me.pnlHeader.GradientStart = System.Drawing.Color.FromArgb(227, 239, 255)
        Me.pnlHeader.IconVisible = False
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PanelIcon = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(918, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Rounded
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.TextAntialias = True
        Me.xcmdReprintRefund.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdReprintRefund.BackColor = System.Drawing.Color.Transparent
        Me.xcmdReprintRefund.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdReprintRefund.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.xcmdReprintRefund.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdReprintRefund.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.xcmdReprintRefund.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdReprintRefund.ForeColor = System.Drawing.Color.Navy
        Me.xcmdReprintRefund.Image = CType(resources.GetObject("xcmdReprintRefund.Image"), System.Drawing.Image)
        Me.xcmdReprintRefund.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdReprintRefund.Location = New System.Drawing.Point(631, 9)
        Me.xcmdReprintRefund.Name = "xcmdReprintRefund"
        Me.xcmdReprintRefund.Size = New System.Drawing.Size(136, 49)
        Me.xcmdReprintRefund.TabIndex = 98
        Me.xcmdReprintRefund.Text = "Reprint"
        Me.xcmdReprintRefund.UseVisualStyleBackColor = False
        Me.picHeader.BackColor = System.Drawing.Color.Transparent
        Me.picHeader.Image = CType(resources.GetObject("picHeader.Image"), System.Drawing.Image)
        Me.picHeader.Location = New System.Drawing.Point(17, 8)
        Me.picHeader.Name = "picHeader"
        Me.picHeader.Size = New System.Drawing.Size(51, 50)
        Me.picHeader.TabIndex = 47
        Me.picHeader.TabStop = False
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BackColor = System.Drawing.Color.Transparent
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.OliveGreen
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.xcmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.xcmdClose.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Maroon
        Me.xcmdClose.Location = New System.Drawing.Point(790, 9)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(116, 49)
        Me.xcmdClose.TabIndex = 46
        Me.xcmdClose.Text = "Cancel"
        Me.xcmdClose.UseVisualStyleBackColor = False
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(74, 12)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(359, 46)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "Refund Prepaid จากการเติมเงิน"
        Me.xcmdVoidRefund.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdVoidRefund.BackColor = System.Drawing.Color.Transparent
        Me.xcmdVoidRefund.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdVoidRefund.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.xcmdVoidRefund.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdVoidRefund.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.xcmdVoidRefund.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdVoidRefund.ForeColor = System.Drawing.Color.Navy
        Me.xcmdVoidRefund.Image = CType(resources.GetObject("xcmdVoidRefund.Image"), System.Drawing.Image)
        Me.xcmdVoidRefund.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdVoidRefund.Location = New System.Drawing.Point(631, 8)
        Me.xcmdVoidRefund.Name = "xcmdVoidRefund"
        Me.xcmdVoidRefund.Size = New System.Drawing.Size(136, 49)
        Me.xcmdVoidRefund.TabIndex = 99
        Me.xcmdVoidRefund.Text = "Void"
        Me.xcmdVoidRefund.UseVisualStyleBackColor = False
        Me.xcmdVoidRefund.Visible = False
        Me.xcmdRefundPrepaid.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdRefundPrepaid.BackColor = System.Drawing.Color.Transparent
        Me.xcmdRefundPrepaid.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdRefundPrepaid.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.xcmdRefundPrepaid.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdRefundPrepaid.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.xcmdRefundPrepaid.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdRefundPrepaid.ForeColor = System.Drawing.Color.Navy
        Me.xcmdRefundPrepaid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdRefundPrepaid.Location = New System.Drawing.Point(125, 440)
        Me.xcmdRefundPrepaid.Name = "xcmdRefundPrepaid"
        Me.xcmdRefundPrepaid.Size = New System.Drawing.Size(170, 49)
        Me.xcmdRefundPrepaid.TabIndex = 97
        Me.xcmdRefundPrepaid.Text = "Refund"
        Me.xcmdRefundPrepaid.UseVisualStyleBackColor = False
        Me.txtRefundNote.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtRefundNote.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtRefundNote.Location = New System.Drawing.Point(125, 290)
        Me.txtRefundNote.MaxLength = 50
        Me.txtRefundNote.Multiline = True
        Me.txtRefundNote.Name = "txtRefundNote"
        Me.txtRefundNote.Size = New System.Drawing.Size(264, 89)
        Me.txtRefundNote.TabIndex = 6
        Me.lblRefundNote.AutoSize = True
        Me.lblRefundNote.BackColor = System.Drawing.Color.Transparent
        Me.lblRefundNote.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblRefundNote.ForeColor = System.Drawing.Color.Navy
        Me.lblRefundNote.Location = New System.Drawing.Point(6, 290)
        Me.lblRefundNote.Name = "lblRefundNote"
        Me.lblRefundNote.Size = New System.Drawing.Size(82, 18)
        Me.lblRefundNote.TabIndex = 111
        Me.lblRefundNote.Text = "หมายเหตุ :"
        Me.lblRefundNote.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.grbPrepaidInfo.BackColor = System.Drawing.Color.Transparent
        Me.grbPrepaidInfo.Controls.Add(Me.txtCardExpireDate)
        Me.grbPrepaidInfo.Controls.Add(Me.txtMemberName)
        Me.grbPrepaidInfo.Controls.Add(Me.txtMemberCode)
        Me.grbPrepaidInfo.Controls.Add(Me.lblMemberName)
        Me.grbPrepaidInfo.Controls.Add(Me.lblMemberCode)
        Me.grbPrepaidInfo.Controls.Add(Me.lblCardExpireDate)
        Me.grbPrepaidInfo.Controls.Add(Me.txtCurrentPrepaidAmount)
        Me.grbPrepaidInfo.Controls.Add(Me.lblCurrentPrepaidAmount)
        Me.grbPrepaidInfo.Controls.Add(Me.lblPrepaidCardNo)
        Me.grbPrepaidInfo.Controls.Add(Me.txtPrepaidCardNo)
        Me.grbPrepaidInfo.Controls.Add(Me.cmdSelectBill)
        Me.grbPrepaidInfo.Controls.Add(Me.lvwBillNumber)
        Me.grbPrepaidInfo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbPrepaidInfo.ForeColor = System.Drawing.Color.Navy
        Me.grbPrepaidInfo.Location = New System.Drawing.Point(4, 67)
        Me.grbPrepaidInfo.Name = "grbPrepaidInfo"
        Me.grbPrepaidInfo.Size = New System.Drawing.Size(480, 555)
        Me.grbPrepaidInfo.TabIndex = 1
        Me.grbPrepaidInfo.TabStop = False
        Me.grbPrepaidInfo.Text = "รายละเอียด Prepaid"
        Me.txtCardExpireDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCardExpireDate.Location = New System.Drawing.Point(176, 125)
        Me.txtCardExpireDate.Name = "txtCardExpireDate"
        Me.txtCardExpireDate.ReadOnly = True
        Me.txtCardExpireDate.Size = New System.Drawing.Size(290, 26)
        Me.txtCardExpireDate.TabIndex = 129
        Me.txtMemberName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberName.Location = New System.Drawing.Point(176, 205)
        Me.txtMemberName.Name = "txtMemberName"
        Me.txtMemberName.ReadOnly = True
        Me.txtMemberName.Size = New System.Drawing.Size(290, 26)
        Me.txtMemberName.TabIndex = 131
        Me.txtMemberCode.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberCode.Location = New System.Drawing.Point(176, 164)
        Me.txtMemberCode.Name = "txtMemberCode"
        Me.txtMemberCode.ReadOnly = True
        Me.txtMemberCode.Size = New System.Drawing.Size(290, 26)
        Me.txtMemberCode.TabIndex = 130
        Me.lblMemberName.AutoSize = True
        Me.lblMemberName.BackColor = System.Drawing.Color.Transparent
        Me.lblMemberName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberName.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberName.Location = New System.Drawing.Point(0, 209)
        Me.lblMemberName.Name = "lblMemberName"
        Me.lblMemberName.Size = New System.Drawing.Size(95, 19)
        Me.lblMemberName.TabIndex = 136
        Me.lblMemberName.Text = "ชื่อสมาชิก :"
        Me.lblMemberName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMemberCode.AutoSize = True
        Me.lblMemberCode.BackColor = System.Drawing.Color.Transparent
        Me.lblMemberCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberCode.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberCode.Location = New System.Drawing.Point(0, 168)
        Me.lblMemberCode.Name = "lblMemberCode"
        Me.lblMemberCode.Size = New System.Drawing.Size(102, 19)
        Me.lblMemberCode.TabIndex = 135
        Me.lblMemberCode.Text = "รหัสสมาชิก :"
        Me.lblMemberCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCardExpireDate.AutoSize = True
        Me.lblCardExpireDate.BackColor = System.Drawing.Color.Transparent
        Me.lblCardExpireDate.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCardExpireDate.ForeColor = System.Drawing.Color.Navy
        Me.lblCardExpireDate.Location = New System.Drawing.Point(0, 129)
        Me.lblCardExpireDate.Name = "lblCardExpireDate"
        Me.lblCardExpireDate.Size = New System.Drawing.Size(103, 19)
        Me.lblCardExpireDate.TabIndex = 134
        Me.lblCardExpireDate.Text = "วันหมดอายุ :"
        Me.lblCardExpireDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txtCurrentPrepaidAmount.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.txtCurrentPrepaidAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCurrentPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCurrentPrepaidAmount.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtCurrentPrepaidAmount.Location = New System.Drawing.Point(176, 74)
        Me.txtCurrentPrepaidAmount.Name = "txtCurrentPrepaidAmount"
        Me.txtCurrentPrepaidAmount.Size = New System.Drawing.Size(208, 35)
        Me.txtCurrentPrepaidAmount.TabIndex = 128
        Me.txtCurrentPrepaidAmount.Text = "150.00"
        Me.txtCurrentPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCurrentPrepaidAmount.AutoSize = True
        Me.lblCurrentPrepaidAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCurrentPrepaidAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentPrepaidAmount.Location = New System.Drawing.Point(0, 82)
        Me.lblCurrentPrepaidAmount.Name = "lblCurrentPrepaidAmount"
        Me.lblCurrentPrepaidAmount.Size = New System.Drawing.Size(148, 19)
        Me.lblCurrentPrepaidAmount.TabIndex = 133
        Me.lblCurrentPrepaidAmount.Text = "จำนวนเงินปัจจุบัน :"
        Me.lblCurrentPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPrepaidCardNo.AutoSize = True
        Me.lblPrepaidCardNo.BackColor = System.Drawing.Color.Transparent
        Me.lblPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidCardNo.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidCardNo.Location = New System.Drawing.Point(0, 42)
        Me.lblPrepaidCardNo.Name = "lblPrepaidCardNo"
        Me.lblPrepaidCardNo.Size = New System.Drawing.Size(85, 19)
        Me.lblPrepaidCardNo.TabIndex = 132
        Me.lblPrepaidCardNo.Text = "Card No :"
        Me.lblPrepaidCardNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txtPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Bold)
        Me.txtPrepaidCardNo.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtPrepaidCardNo.Location = New System.Drawing.Point(176, 28)
        Me.txtPrepaidCardNo.Name = "txtPrepaidCardNo"
        Me.txtPrepaidCardNo.Size = New System.Drawing.Size(208, 40)
        Me.txtPrepaidCardNo.TabIndex = 127
        Me.txtPrepaidCardNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.cmdSelectBill.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdSelectBill.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdSelectBill.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.cmdSelectBill.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdSelectBill.ButtonColorB = System.Drawing.Color.FromArgb(240, 240, 234)
        Me.cmdSelectBill.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cmdSelectBill.ForeColor = System.Drawing.Color.Navy
        Me.cmdSelectBill.Location = New System.Drawing.Point(154, 501)
        Me.cmdSelectBill.Name = "cmdSelectBill"
        Me.cmdSelectBill.Size = New System.Drawing.Size(173, 41)
        Me.cmdSelectBill.TabIndex = 126
        Me.cmdSelectBill.Text = "เลือกใบเสร็จ Topup"
        Me.lvwBillNumber.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdNo, Me.chdBillNumber, Me.chdTopupDate, Me.chdTopupAmount})
        Me.lvwBillNumber.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwBillNumber.FullRowSelect = True
        Me.lvwBillNumber.GridLines = True
        Me.lvwBillNumber.Location = New System.Drawing.Point(8, 249)
        Me.lvwBillNumber.MultiSelect = False
        Me.lvwBillNumber.Name = "lvwBillNumber"
        Me.lvwBillNumber.Size = New System.Drawing.Size(464, 240)
        Me.lvwBillNumber.TabIndex = 125
        Me.lvwBillNumber.UseCompatibleStateImageBehavior = False
        Me.lvwBillNumber.View = System.Windows.Forms.View.Details
        Me.chdNo.Text = ""
        Me.chdNo.Width = 20
        Me.chdBillNumber.Text = "เลขที่ใบเสร็จ"
        Me.chdBillNumber.Width = 175
        Me.chdTopupDate.Text = "วันที่เติม"
        Me.chdTopupDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdTopupDate.Width = 120
        Me.chdTopupAmount.Text = "จำนวนเงินเติม"
        Me.chdTopupAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdTopupAmount.Width = 115
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadSeven)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadSix)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadEight)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadOne)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadClear)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadNine)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadBack)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadTwo)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadZero)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadFour)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadFive)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadThree)
        Me.pnlKeyPad.Location = New System.Drawing.Point(138, 196)
        Me.pnlKeyPad.Name = "pnlKeyPad"
        Me.pnlKeyPad.Size = New System.Drawing.Size(262, 93)
        Me.pnlKeyPad.TabIndex = 2
        Me.cmdKeyPadSeven.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadSeven.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadSeven.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadSeven.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadSeven.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadSeven.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadSeven.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadSeven.Location = New System.Drawing.Point(85, 3)
        Me.cmdKeyPadSeven.Name = "cmdKeyPadSeven"
        Me.cmdKeyPadSeven.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadSeven.TabIndex = 7
        Me.cmdKeyPadSeven.Text = "7"
        Me.cmdKeyPadSeven.UseVisualStyleBackColor = True
        Me.cmdKeyPadSix.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadSix.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadSix.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadSix.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadSix.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadSix.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadSix.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadSix.Location = New System.Drawing.Point(44, 3)
        Me.cmdKeyPadSix.Name = "cmdKeyPadSix"
        Me.cmdKeyPadSix.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadSix.TabIndex = 6
        Me.cmdKeyPadSix.Text = "6"
        Me.cmdKeyPadSix.UseVisualStyleBackColor = True
        Me.cmdKeyPadEight.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadEight.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadEight.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadEight.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadEight.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadEight.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadEight.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadEight.Location = New System.Drawing.Point(126, 3)
        Me.cmdKeyPadEight.Name = "cmdKeyPadEight"
        Me.cmdKeyPadEight.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadEight.TabIndex = 8
        Me.cmdKeyPadEight.Text = "8"
        Me.cmdKeyPadEight.UseVisualStyleBackColor = True
        Me.cmdKeyPadOne.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadOne.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadOne.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadOne.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadOne.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadOne.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadOne.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadOne.Location = New System.Drawing.Point(126, 46)
        Me.cmdKeyPadOne.Name = "cmdKeyPadOne"
        Me.cmdKeyPadOne.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadOne.TabIndex = 1
        Me.cmdKeyPadOne.Text = "1"
        Me.cmdKeyPadOne.UseVisualStyleBackColor = True
        Me.cmdKeyPadClear.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadClear.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadClear.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadClear.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadClear.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadClear.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadClear.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadClear.Location = New System.Drawing.Point(208, 3)
        Me.cmdKeyPadClear.Name = "cmdKeyPadClear"
        Me.cmdKeyPadClear.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadClear.TabIndex = 11
        Me.cmdKeyPadClear.Text = "C"
        Me.cmdKeyPadClear.UseVisualStyleBackColor = True
        Me.cmdKeyPadNine.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadNine.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadNine.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadNine.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadNine.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadNine.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadNine.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadNine.Location = New System.Drawing.Point(167, 3)
        Me.cmdKeyPadNine.Name = "cmdKeyPadNine"
        Me.cmdKeyPadNine.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadNine.TabIndex = 9
        Me.cmdKeyPadNine.Text = "9"
        Me.cmdKeyPadNine.UseVisualStyleBackColor = True
        Me.cmdKeyPadBack.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadBack.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadBack.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadBack.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadBack.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadBack.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadBack.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadBack.Location = New System.Drawing.Point(208, 46)
        Me.cmdKeyPadBack.Name = "cmdKeyPadBack"
        Me.cmdKeyPadBack.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadBack.TabIndex = 10
        Me.cmdKeyPadBack.Text = "<<"
        Me.cmdKeyPadBack.UseVisualStyleBackColor = True
        Me.cmdKeyPadTwo.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadTwo.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadTwo.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadTwo.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadTwo.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadTwo.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadTwo.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadTwo.Location = New System.Drawing.Point(85, 46)
        Me.cmdKeyPadTwo.Name = "cmdKeyPadTwo"
        Me.cmdKeyPadTwo.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadTwo.TabIndex = 2
        Me.cmdKeyPadTwo.Text = "2"
        Me.cmdKeyPadTwo.UseVisualStyleBackColor = True
        Me.cmdKeyPadZero.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadZero.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadZero.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadZero.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadZero.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadZero.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadZero.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadZero.Location = New System.Drawing.Point(167, 46)
        Me.cmdKeyPadZero.Name = "cmdKeyPadZero"
        Me.cmdKeyPadZero.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadZero.TabIndex = 0
        Me.cmdKeyPadZero.Text = "0"
        Me.cmdKeyPadZero.UseVisualStyleBackColor = True
        Me.cmdKeyPadFour.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadFour.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadFour.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadFour.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadFour.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadFour.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadFour.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadFour.Location = New System.Drawing.Point(3, 46)
        Me.cmdKeyPadFour.Name = "cmdKeyPadFour"
        Me.cmdKeyPadFour.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadFour.TabIndex = 4
        Me.cmdKeyPadFour.Text = "4"
        Me.cmdKeyPadFour.UseVisualStyleBackColor = True
        Me.cmdKeyPadFive.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadFive.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadFive.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadFive.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadFive.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadFive.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadFive.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadFive.Location = New System.Drawing.Point(3, 3)
        Me.cmdKeyPadFive.Name = "cmdKeyPadFive"
        Me.cmdKeyPadFive.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadFive.TabIndex = 5
        Me.cmdKeyPadFive.Text = "5"
        Me.cmdKeyPadFive.UseVisualStyleBackColor = True
        Me.cmdKeyPadThree.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadThree.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadThree.BtnStyle = MyXPButton.emunType.XPStyle.[Default]
        Me.cmdKeyPadThree.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadThree.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadThree.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadThree.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadThree.Location = New System.Drawing.Point(44, 46)
        Me.cmdKeyPadThree.Name = "cmdKeyPadThree"
        Me.cmdKeyPadThree.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadThree.TabIndex = 3
        Me.cmdKeyPadThree.Text = "3"
        Me.cmdKeyPadThree.UseVisualStyleBackColor = True
        Me.pnlFooter.Border = True
        Me.pnlFooter.BorderColor = System.Drawing.Color.Gray
        Me.pnlFooter.BorderWidth = 1
        Me.pnlFooter.Caption = False
        Me.pnlFooter.CaptionBeginColor = System.Drawing.Color.FromArgb(255, 225, 155)
        Me.pnlFooter.CaptionEndColor = System.Drawing.Color.FromArgb(255, 165, 78)
        Me.pnlFooter.CaptionGradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlFooter.CaptionHeight = 24
        Me.pnlFooter.CaptionText = "Panel"
        Me.pnlFooter.CaptionTextAlignment = System.Drawing.StringAlignment.Near
        Me.pnlFooter.CaptionTextColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.pnlFooter.Controls.Add(Me.lblFooter)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlFooter.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlFooter.GradientEnd = System.Drawing.Color.FromArgb(175, 210, 255)
        Me.pnlFooter.GradientStart = System.Drawing.Color.FromArgb(227, 239, 255)
        Me.pnlFooter.IconVisible = False
        Me.pnlFooter.Location = New System.Drawing.Point(0, 628)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.PanelIcon = Nothing
        Me.pnlFooter.Size = New System.Drawing.Size(918, 39)
        Me.pnlFooter.Style = ExtendedDotNET.Controls.BorderStyle.Rounded
        Me.pnlFooter.TabIndex = 124
        Me.pnlFooter.TextAntialias = True
        Me.lblFooter.BackColor = System.Drawing.Color.Transparent
        Me.lblFooter.Font = New System.Drawing.Font("Browallia New", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblFooter.ForeColor = System.Drawing.Color.Red
        Me.lblFooter.Location = New System.Drawing.Point(14, 3)
        Me.lblFooter.Name = "lblFooter"
        Me.lblFooter.Size = New System.Drawing.Size(848, 36)
        Me.lblFooter.TabIndex = 3
        Me.lblFooter.Text = "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ ไม่อนุญาตให้ทำการจ่ายเงิน !!"
        Me.lblFooter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.grbRefundDetail.Controls.Add(Me.lblRefundAmount)
        Me.grbRefundDetail.Controls.Add(Me.lblRefundNote)
        Me.grbRefundDetail.Controls.Add(Me.txtRefundAmount)
        Me.grbRefundDetail.Controls.Add(Me.pnlKeyPad)
        Me.grbRefundDetail.Controls.Add(Me.txtRefundNote)
        Me.grbRefundDetail.Controls.Add(Me.txtAlreadyRefundAmount)
        Me.grbRefundDetail.Controls.Add(Me.lblAlreadyRefundAmount)
        Me.grbRefundDetail.Controls.Add(Me.txtAfterRefundAmount)
        Me.grbRefundDetail.Controls.Add(Me.lblAfterRefundAmount)
        Me.grbRefundDetail.Controls.Add(Me.txtTopupAmount)
        Me.grbRefundDetail.Controls.Add(Me.lblTopupAmount)
        Me.grbRefundDetail.Controls.Add(Me.xcmdRefundPrepaid)
        Me.grbRefundDetail.Controls.Add(Me.txtTopupDate)
        Me.grbRefundDetail.Controls.Add(Me.txtReceiptNumber)
        Me.grbRefundDetail.Controls.Add(Me.lblReceiptNumber)
        Me.grbRefundDetail.Controls.Add(Me.lblTopupDate)
        Me.grbRefundDetail.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.grbRefundDetail.ForeColor = System.Drawing.Color.Navy
        Me.grbRefundDetail.Location = New System.Drawing.Point(491, 73)
        Me.grbRefundDetail.Name = "grbRefundDetail"
        Me.grbRefundDetail.Size = New System.Drawing.Size(421, 549)
        Me.grbRefundDetail.TabIndex = 125
        Me.grbRefundDetail.TabStop = False
        Me.grbRefundDetail.Text = "คืนเงินจากการเติมเงิน"
        Me.lblRefundAmount.AutoSize = True
        Me.lblRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblRefundAmount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblRefundAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblRefundAmount.Location = New System.Drawing.Point(6, 170)
        Me.lblRefundAmount.Name = "lblRefundAmount"
        Me.lblRefundAmount.Size = New System.Drawing.Size(130, 18)
        Me.lblRefundAmount.TabIndex = 134
        Me.lblRefundAmount.Text = "Refund Amount :"
        Me.lblRefundAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txtRefundAmount.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRefundAmount.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtRefundAmount.Location = New System.Drawing.Point(166, 160)
        Me.txtRefundAmount.Name = "txtRefundAmount"
        Me.txtRefundAmount.Size = New System.Drawing.Size(222, 33)
        Me.txtRefundAmount.TabIndex = 133
        Me.txtRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtAlreadyRefundAmount.BackColor = System.Drawing.Color.LightCyan
        Me.txtAlreadyRefundAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAlreadyRefundAmount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtAlreadyRefundAmount.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtAlreadyRefundAmount.Location = New System.Drawing.Point(166, 124)
        Me.txtAlreadyRefundAmount.Name = "txtAlreadyRefundAmount"
        Me.txtAlreadyRefundAmount.Size = New System.Drawing.Size(222, 24)
        Me.txtAlreadyRefundAmount.TabIndex = 123
        Me.txtAlreadyRefundAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAlreadyRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblAlreadyRefundAmount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblAlreadyRefundAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblAlreadyRefundAmount.Location = New System.Drawing.Point(6, 128)
        Me.lblAlreadyRefundAmount.Name = "lblAlreadyRefundAmount"
        Me.lblAlreadyRefundAmount.Size = New System.Drawing.Size(148, 18)
        Me.lblAlreadyRefundAmount.TabIndex = 122
        Me.lblAlreadyRefundAmount.Text = "จำนวนที่คืนไปแล้ว :"
        Me.lblAlreadyRefundAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTopupAmount.BackColor = System.Drawing.Color.LightCyan
        Me.txtTopupAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTopupAmount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTopupAmount.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtTopupAmount.Location = New System.Drawing.Point(166, 88)
        Me.txtTopupAmount.Name = "txtTopupAmount"
        Me.txtTopupAmount.Size = New System.Drawing.Size(223, 24)
        Me.txtTopupAmount.TabIndex = 121
        Me.txtTopupAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTopupAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTopupAmount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblTopupAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblTopupAmount.Location = New System.Drawing.Point(6, 92)
        Me.lblTopupAmount.Name = "lblTopupAmount"
        Me.lblTopupAmount.Size = New System.Drawing.Size(147, 18)
        Me.lblTopupAmount.TabIndex = 120
        Me.lblTopupAmount.Text = "จำนวนเงินเติม :"
        Me.lblTopupAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTopupDate.BackColor = System.Drawing.Color.LightCyan
        Me.txtTopupDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTopupDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTopupDate.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtTopupDate.Location = New System.Drawing.Point(166, 54)
        Me.txtTopupDate.Name = "txtTopupDate"
        Me.txtTopupDate.Size = New System.Drawing.Size(222, 24)
        Me.txtTopupDate.TabIndex = 115
        Me.txtTopupDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtReceiptNumber.BackColor = System.Drawing.Color.LightCyan
        Me.txtReceiptNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReceiptNumber.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtReceiptNumber.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtReceiptNumber.Location = New System.Drawing.Point(166, 23)
        Me.txtReceiptNumber.Name = "txtReceiptNumber"
        Me.txtReceiptNumber.Size = New System.Drawing.Size(222, 24)
        Me.txtReceiptNumber.TabIndex = 114
        Me.txtReceiptNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblReceiptNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblReceiptNumber.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblReceiptNumber.ForeColor = System.Drawing.Color.Navy
        Me.lblReceiptNumber.Location = New System.Drawing.Point(6, 25)
        Me.lblReceiptNumber.Name = "lblReceiptNumber"
        Me.lblReceiptNumber.Size = New System.Drawing.Size(147, 18)
        Me.lblReceiptNumber.TabIndex = 111
        Me.lblReceiptNumber.Text = "เลขที่ใบเสร็จ :"
        Me.lblReceiptNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTopupDate.BackColor = System.Drawing.Color.Transparent
        Me.lblTopupDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblTopupDate.ForeColor = System.Drawing.Color.Navy
        Me.lblTopupDate.Location = New System.Drawing.Point(6, 58)
        Me.lblTopupDate.Name = "lblTopupDate"
        Me.lblTopupDate.Size = New System.Drawing.Size(147, 18)
        Me.lblTopupDate.TabIndex = 113
        Me.lblTopupDate.Text = "วันที่เติมเงิน :"
        Me.lblTopupDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(918, 667)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.grbPrepaidInfo)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.grbRefundDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRefundPrepaidDetail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Refund Prepaid"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbPrepaidInfo.ResumeLayout(False)
        Me.grbPrepaidInfo.PerformLayout()
        Me.pnlKeyPad.ResumeLayout(False)
        Me.pnlFooter.ResumeLayout(False)
        Me.grbRefundDetail.ResumeLayout(False)
        Me.grbRefundDetail.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAfterRefundAmount As System.Windows.Forms.Label
    Friend WithEvents txtAfterRefundAmount As System.Windows.Forms.TextBox
    Private WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents xcmdRefundPrepaid As MyXPButton.MyXPButton
    Private WithEvents picHeader As System.Windows.Forms.PictureBox
    Private WithEvents xcmdClose As MyXPButton.MyXPButton
    Private WithEvents lblHeader As System.Windows.Forms.Label
    Private WithEvents txtRefundNote As System.Windows.Forms.TextBox
    Private WithEvents lblRefundNote As System.Windows.Forms.Label
    Private WithEvents grbPrepaidInfo As System.Windows.Forms.GroupBox
    Private WithEvents pnlKeyPad As System.Windows.Forms.Panel
    Private WithEvents cmdKeyPadSeven As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadSix As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadEight As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadOne As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadClear As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadNine As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadBack As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadTwo As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadZero As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadFour As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadFive As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadThree As MyXPButton.MyXPButton
    Private WithEvents xcmdVoidRefund As MyXPButton.MyXPButton
    Private WithEvents xcmdReprintRefund As MyXPButton.MyXPButton
    Private WithEvents pnlFooter As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents lblFooter As System.Windows.Forms.Label
    Friend WithEvents cmdSelectBill As MyXPButton.MyXPButton
    Friend WithEvents lvwBillNumber As System.Windows.Forms.ListView
    Friend WithEvents chdNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdBillNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdTopupAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdTopupDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtCardExpireDate As System.Windows.Forms.TextBox
    Friend WithEvents txtMemberName As System.Windows.Forms.TextBox
    Friend WithEvents txtMemberCode As System.Windows.Forms.TextBox
    Friend WithEvents lblMemberName As System.Windows.Forms.Label
    Friend WithEvents lblMemberCode As System.Windows.Forms.Label
    Friend WithEvents lblCardExpireDate As System.Windows.Forms.Label
    Friend WithEvents txtCurrentPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblPrepaidCardNo As System.Windows.Forms.Label
    Friend WithEvents txtPrepaidCardNo As System.Windows.Forms.TextBox
    Friend WithEvents grbRefundDetail As System.Windows.Forms.GroupBox
    Friend WithEvents lblRefundAmount As System.Windows.Forms.Label
    Friend WithEvents txtRefundAmount As System.Windows.Forms.TextBox
    Friend WithEvents txtAlreadyRefundAmount As System.Windows.Forms.Label
    Friend WithEvents lblAlreadyRefundAmount As System.Windows.Forms.Label
    Friend WithEvents txtTopupAmount As System.Windows.Forms.Label
    Friend WithEvents lblTopupAmount As System.Windows.Forms.Label
    Friend WithEvents txtTopupDate As System.Windows.Forms.Label
    Friend WithEvents txtReceiptNumber As System.Windows.Forms.Label
    Friend WithEvents lblReceiptNumber As System.Windows.Forms.Label
    Friend WithEvents lblTopupDate As System.Windows.Forms.Label
End Class
