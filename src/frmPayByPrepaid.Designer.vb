Partial Class frmPayByPrepaid
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Private WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents picHeader As System.Windows.Forms.PictureBox
    Private WithEvents xcmdClose As MyXPButton.MyXPButton
    Private WithEvents txtPrepaidAmountLeft As System.Windows.Forms.Label
    Private WithEvents lblPrepaidAmountLeft As System.Windows.Forms.Label
    Private WithEvents lblHeader As System.Windows.Forms.Label
    Private WithEvents grbPrepaidDetail As System.Windows.Forms.GroupBox
    Private WithEvents txtPrepaidExpireDate As System.Windows.Forms.Label
    Private WithEvents txtMemberName As System.Windows.Forms.Label
    Private WithEvents pnlKeyPad As System.Windows.Forms.Panel
    Private WithEvents cmdKeyPadSeven As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadSix As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadEight As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadOne As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadClear As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadNine As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadBack As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadOk As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadTwo As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadZero As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadFour As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadFive As MyXPButton.MyXPButton
    Private WithEvents cmdKeyPadThree As MyXPButton.MyXPButton
    Private WithEvents lblPrepaidExpireDate As System.Windows.Forms.Label
    Private WithEvents lblMemberName As System.Windows.Forms.Label
    Private WithEvents lblPrepaidCardNo As System.Windows.Forms.Label
    Private WithEvents txtPrepaidCardNo As System.Windows.Forms.TextBox
    Private WithEvents txtCurrentPrepaidAmount As System.Windows.Forms.Label
    Private WithEvents lblCurrentPrepaidAmount As System.Windows.Forms.Label
    Private WithEvents lblPayAmount As System.Windows.Forms.Label
    Private WithEvents txtPayAmount As System.Windows.Forms.TextBox
    Private WithEvents xcmdSubmitPayment As MyXPButton.MyXPButton
    Friend WithEvents txtTotalPayPriceLeft As System.Windows.Forms.Label
    Friend WithEvents lblTotalPayPrice As System.Windows.Forms.Label
    Friend WithEvents grbPayPrice As System.Windows.Forms.GroupBox
    Private WithEvents txtPaymentLeft As System.Windows.Forms.TextBox
    Private WithEvents lblPaymentLeft As System.Windows.Forms.Label
    Private WithEvents pnlFooter As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents lblFooter As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPayByPrepaid))
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel()
        Me.picHeader = New System.Windows.Forms.PictureBox()
        Me.xcmdClose = New MyXPButton.MyXPButton()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.grbPrepaidDetail = New System.Windows.Forms.GroupBox()
        Me.txtPrepaidAmountLeft = New System.Windows.Forms.Label()
        Me.lblPrepaidAmountLeft = New System.Windows.Forms.Label()
        Me.txtPrepaidExpireDate = New System.Windows.Forms.Label()
        Me.txtMemberName = New System.Windows.Forms.Label()
        Me.pnlKeyPad = New System.Windows.Forms.Panel()
        Me.cmdKeyPadSeven = New MyXPButton.MyXPButton()
        Me.cmdKeyPadSix = New MyXPButton.MyXPButton()
        Me.cmdKeyPadEight = New MyXPButton.MyXPButton()
        Me.cmdKeyPadOne = New MyXPButton.MyXPButton()
        Me.cmdKeyPadClear = New MyXPButton.MyXPButton()
        Me.cmdKeyPadNine = New MyXPButton.MyXPButton()
        Me.cmdKeyPadBack = New MyXPButton.MyXPButton()
        Me.cmdKeyPadOk = New MyXPButton.MyXPButton()
        Me.cmdKeyPadTwo = New MyXPButton.MyXPButton()
        Me.cmdKeyPadZero = New MyXPButton.MyXPButton()
        Me.cmdKeyPadFour = New MyXPButton.MyXPButton()
        Me.cmdKeyPadFive = New MyXPButton.MyXPButton()
        Me.cmdKeyPadThree = New MyXPButton.MyXPButton()
        Me.lblPrepaidExpireDate = New System.Windows.Forms.Label()
        Me.lblMemberName = New System.Windows.Forms.Label()
        Me.lblPrepaidCardNo = New System.Windows.Forms.Label()
        Me.txtCurrentPrepaidAmount = New System.Windows.Forms.Label()
        Me.txtPrepaidCardNo = New System.Windows.Forms.TextBox()
        Me.lblCurrentPrepaidAmount = New System.Windows.Forms.Label()
        Me.lblPayAmount = New System.Windows.Forms.Label()
        Me.txtPayAmount = New System.Windows.Forms.TextBox()
        Me.xcmdSubmitPayment = New MyXPButton.MyXPButton()
        Me.txtTotalPayPriceLeft = New System.Windows.Forms.Label()
        Me.lblTotalPayPrice = New System.Windows.Forms.Label()
        Me.pnlFooter = New ExtendedDotNET.Controls.Panels.Panel()
        Me.lblFooter = New System.Windows.Forms.Label()
        Me.grbPayPrice = New System.Windows.Forms.GroupBox()
        Me.txtPaymentLeft = New System.Windows.Forms.TextBox()
        Me.lblPaymentLeft = New System.Windows.Forms.Label()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbPrepaidDetail.SuspendLayout()
        Me.pnlKeyPad.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        Me.grbPayPrice.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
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
        Me.pnlHeader.Controls.Add(Me.picHeader)
        Me.pnlHeader.Controls.Add(Me.xcmdClose)
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlHeader.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.GradientEnd = System.Drawing.Color.FromArgb(175, 210, 255)
        Me.pnlHeader.GradientStart = System.Drawing.Color.FromArgb(227, 239, 255)
        Me.pnlHeader.IconVisible = False
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PanelIcon = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(724, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Flat
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.TextAntialias = True
        '
        'picHeader
        '
        Me.picHeader.BackColor = System.Drawing.Color.Transparent
        Me.picHeader.Image = CType(resources.GetObject("picHeader.Image"), System.Drawing.Image)
        Me.picHeader.Location = New System.Drawing.Point(17, 8)
        Me.picHeader.Name = "picHeader"
        Me.picHeader.Size = New System.Drawing.Size(51, 50)
        Me.picHeader.TabIndex = 47
        Me.picHeader.TabStop = False
        '
        'xcmdClose
        '
        Me.xcmdClose.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClose.BackColor = System.Drawing.Color.Transparent
        Me.xcmdClose.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.Blue
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.xcmdClose.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.FromArgb(64, 0, 0)
        Me.xcmdClose.Location = New System.Drawing.Point(584, 8)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(116, 49)
        Me.xcmdClose.TabIndex = 0
        Me.xcmdClose.Text = "ยกเลิก"
        Me.xcmdClose.UseVisualStyleBackColor = False
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(74, 12)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(232, 46)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "จ่ายเงินจาก Prepaid"
        '
        'grbPrepaidDetail
        '
        Me.grbPrepaidDetail.BackColor = System.Drawing.Color.Transparent
        Me.grbPrepaidDetail.Controls.Add(Me.txtPrepaidAmountLeft)
        Me.grbPrepaidDetail.Controls.Add(Me.lblPrepaidAmountLeft)
        Me.grbPrepaidDetail.Controls.Add(Me.txtPrepaidExpireDate)
        Me.grbPrepaidDetail.Controls.Add(Me.txtMemberName)
        Me.grbPrepaidDetail.Controls.Add(Me.pnlKeyPad)
        Me.grbPrepaidDetail.Controls.Add(Me.lblPrepaidExpireDate)
        Me.grbPrepaidDetail.Controls.Add(Me.lblMemberName)
        Me.grbPrepaidDetail.Controls.Add(Me.lblPrepaidCardNo)
        Me.grbPrepaidDetail.Controls.Add(Me.txtCurrentPrepaidAmount)
        Me.grbPrepaidDetail.Controls.Add(Me.txtPrepaidCardNo)
        Me.grbPrepaidDetail.Controls.Add(Me.lblCurrentPrepaidAmount)
        Me.grbPrepaidDetail.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbPrepaidDetail.ForeColor = System.Drawing.Color.Navy
        Me.grbPrepaidDetail.Location = New System.Drawing.Point(0, 73)
        Me.grbPrepaidDetail.Name = "grbPrepaidDetail"
        Me.grbPrepaidDetail.Size = New System.Drawing.Size(463, 305)
        Me.grbPrepaidDetail.TabIndex = 2
        Me.grbPrepaidDetail.TabStop = False
        Me.grbPrepaidDetail.Text = "ข้อมูล Prepaid"
        '
        'txtPrepaidAmountLeft
        '
        Me.txtPrepaidAmountLeft.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.txtPrepaidAmountLeft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrepaidAmountLeft.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.txtPrepaidAmountLeft.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.txtPrepaidAmountLeft.Location = New System.Drawing.Point(36, 263)
        Me.txtPrepaidAmountLeft.Name = "txtPrepaidAmountLeft"
        Me.txtPrepaidAmountLeft.Size = New System.Drawing.Size(195, 35)
        Me.txtPrepaidAmountLeft.TabIndex = 109
        Me.txtPrepaidAmountLeft.Text = "100"
        Me.txtPrepaidAmountLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPrepaidAmountLeft
        '
        Me.lblPrepaidAmountLeft.BackColor = System.Drawing.Color.Transparent
        Me.lblPrepaidAmountLeft.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblPrepaidAmountLeft.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidAmountLeft.Location = New System.Drawing.Point(32, 234)
        Me.lblPrepaidAmountLeft.Name = "lblPrepaidAmountLeft"
        Me.lblPrepaidAmountLeft.Size = New System.Drawing.Size(207, 25)
        Me.lblPrepaidAmountLeft.TabIndex = 110
        Me.lblPrepaidAmountLeft.Text = "ยอดเงินคงเหลือ :"
        Me.lblPrepaidAmountLeft.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPrepaidExpireDate
        '
        Me.txtPrepaidExpireDate.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.txtPrepaidExpireDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrepaidExpireDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPrepaidExpireDate.ForeColor = System.Drawing.Color.Black
        Me.txtPrepaidExpireDate.Location = New System.Drawing.Point(115, 112)
        Me.txtPrepaidExpireDate.Name = "txtPrepaidExpireDate"
        Me.txtPrepaidExpireDate.Size = New System.Drawing.Size(171, 27)
        Me.txtPrepaidExpireDate.TabIndex = 4
        Me.txtPrepaidExpireDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMemberName
        '
        Me.txtMemberName.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.txtMemberName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemberName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberName.ForeColor = System.Drawing.Color.Black
        Me.txtMemberName.Location = New System.Drawing.Point(115, 72)
        Me.txtMemberName.Name = "txtMemberName"
        Me.txtMemberName.Size = New System.Drawing.Size(171, 27)
        Me.txtMemberName.TabIndex = 3
        Me.txtMemberName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlKeyPad
        '
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadSeven)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadSix)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadEight)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadOne)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadClear)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadNine)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadBack)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadOk)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadTwo)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadZero)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadFour)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadFive)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadThree)
        Me.pnlKeyPad.Location = New System.Drawing.Point(292, 26)
        Me.pnlKeyPad.Name = "pnlKeyPad"
        Me.pnlKeyPad.Size = New System.Drawing.Size(171, 262)
        Me.pnlKeyPad.TabIndex = 2
        '
        'cmdKeyPadSeven
        '
        Me.cmdKeyPadSeven.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadSeven.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadSeven.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadSeven.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadSeven.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadSeven.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadSeven.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadSeven.Location = New System.Drawing.Point(8, 5)
        Me.cmdKeyPadSeven.Name = "cmdKeyPadSeven"
        Me.cmdKeyPadSeven.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadSeven.TabIndex = 7
        Me.cmdKeyPadSeven.Text = "7"
        Me.cmdKeyPadSeven.UseVisualStyleBackColor = True
        '
        'cmdKeyPadSix
        '
        Me.cmdKeyPadSix.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadSix.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadSix.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadSix.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadSix.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadSix.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadSix.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadSix.Location = New System.Drawing.Point(110, 56)
        Me.cmdKeyPadSix.Name = "cmdKeyPadSix"
        Me.cmdKeyPadSix.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadSix.TabIndex = 6
        Me.cmdKeyPadSix.Text = "6"
        Me.cmdKeyPadSix.UseVisualStyleBackColor = True
        '
        'cmdKeyPadEight
        '
        Me.cmdKeyPadEight.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadEight.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadEight.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadEight.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadEight.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadEight.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadEight.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadEight.Location = New System.Drawing.Point(59, 5)
        Me.cmdKeyPadEight.Name = "cmdKeyPadEight"
        Me.cmdKeyPadEight.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadEight.TabIndex = 8
        Me.cmdKeyPadEight.Text = "8"
        Me.cmdKeyPadEight.UseVisualStyleBackColor = True
        '
        'cmdKeyPadOne
        '
        Me.cmdKeyPadOne.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadOne.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadOne.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadOne.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadOne.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadOne.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadOne.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadOne.Location = New System.Drawing.Point(8, 107)
        Me.cmdKeyPadOne.Name = "cmdKeyPadOne"
        Me.cmdKeyPadOne.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadOne.TabIndex = 1
        Me.cmdKeyPadOne.Text = "1"
        Me.cmdKeyPadOne.UseVisualStyleBackColor = True
        '
        'cmdKeyPadClear
        '
        Me.cmdKeyPadClear.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadClear.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadClear.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadClear.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadClear.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadClear.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadClear.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadClear.Location = New System.Drawing.Point(110, 158)
        Me.cmdKeyPadClear.Name = "cmdKeyPadClear"
        Me.cmdKeyPadClear.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadClear.TabIndex = 11
        Me.cmdKeyPadClear.Text = "C"
        Me.cmdKeyPadClear.UseVisualStyleBackColor = True
        '
        'cmdKeyPadNine
        '
        Me.cmdKeyPadNine.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadNine.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadNine.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadNine.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadNine.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadNine.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadNine.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadNine.Location = New System.Drawing.Point(110, 5)
        Me.cmdKeyPadNine.Name = "cmdKeyPadNine"
        Me.cmdKeyPadNine.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadNine.TabIndex = 9
        Me.cmdKeyPadNine.Text = "9"
        Me.cmdKeyPadNine.UseVisualStyleBackColor = True
        '
        'cmdKeyPadBack
        '
        Me.cmdKeyPadBack.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadBack.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadBack.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadBack.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadBack.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadBack.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadBack.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadBack.Location = New System.Drawing.Point(59, 158)
        Me.cmdKeyPadBack.Name = "cmdKeyPadBack"
        Me.cmdKeyPadBack.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadBack.TabIndex = 10
        Me.cmdKeyPadBack.Text = "<<"
        Me.cmdKeyPadBack.UseVisualStyleBackColor = True
        '
        'cmdKeyPadOk
        '
        Me.cmdKeyPadOk.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadOk.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadOk.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadOk.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadOk.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadOk.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadOk.ForeColor = System.Drawing.Color.Navy
        Me.cmdKeyPadOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdKeyPadOk.Location = New System.Drawing.Point(8, 209)
        Me.cmdKeyPadOk.Name = "cmdKeyPadOk"
        Me.cmdKeyPadOk.Size = New System.Drawing.Size(154, 49)
        Me.cmdKeyPadOk.TabIndex = 0
        Me.cmdKeyPadOk.Text = "Enter"
        Me.cmdKeyPadOk.UseVisualStyleBackColor = True
        '
        'cmdKeyPadTwo
        '
        Me.cmdKeyPadTwo.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadTwo.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadTwo.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadTwo.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadTwo.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadTwo.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadTwo.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadTwo.Location = New System.Drawing.Point(59, 107)
        Me.cmdKeyPadTwo.Name = "cmdKeyPadTwo"
        Me.cmdKeyPadTwo.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadTwo.TabIndex = 2
        Me.cmdKeyPadTwo.Text = "2"
        Me.cmdKeyPadTwo.UseVisualStyleBackColor = True
        '
        'cmdKeyPadZero
        '
        Me.cmdKeyPadZero.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadZero.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadZero.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadZero.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadZero.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadZero.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadZero.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadZero.Location = New System.Drawing.Point(8, 158)
        Me.cmdKeyPadZero.Name = "cmdKeyPadZero"
        Me.cmdKeyPadZero.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadZero.TabIndex = 0
        Me.cmdKeyPadZero.Text = "0"
        Me.cmdKeyPadZero.UseVisualStyleBackColor = True
        '
        'cmdKeyPadFour
        '
        Me.cmdKeyPadFour.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadFour.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadFour.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadFour.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadFour.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadFour.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadFour.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadFour.Location = New System.Drawing.Point(8, 56)
        Me.cmdKeyPadFour.Name = "cmdKeyPadFour"
        Me.cmdKeyPadFour.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadFour.TabIndex = 4
        Me.cmdKeyPadFour.Text = "4"
        Me.cmdKeyPadFour.UseVisualStyleBackColor = True
        '
        'cmdKeyPadFive
        '
        Me.cmdKeyPadFive.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadFive.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadFive.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadFive.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadFive.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadFive.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadFive.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadFive.Location = New System.Drawing.Point(59, 56)
        Me.cmdKeyPadFive.Name = "cmdKeyPadFive"
        Me.cmdKeyPadFive.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadFive.TabIndex = 5
        Me.cmdKeyPadFive.Text = "5"
        Me.cmdKeyPadFive.UseVisualStyleBackColor = True
        '
        'cmdKeyPadThree
        '
        Me.cmdKeyPadThree.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadThree.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadThree.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadThree.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.cmdKeyPadThree.ButtonColorB = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.cmdKeyPadThree.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadThree.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadThree.Location = New System.Drawing.Point(110, 107)
        Me.cmdKeyPadThree.Name = "cmdKeyPadThree"
        Me.cmdKeyPadThree.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadThree.TabIndex = 3
        Me.cmdKeyPadThree.Text = "3"
        Me.cmdKeyPadThree.UseVisualStyleBackColor = True
        '
        'lblPrepaidExpireDate
        '
        Me.lblPrepaidExpireDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidExpireDate.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidExpireDate.Location = New System.Drawing.Point(7, 116)
        Me.lblPrepaidExpireDate.Name = "lblPrepaidExpireDate"
        Me.lblPrepaidExpireDate.Size = New System.Drawing.Size(102, 18)
        Me.lblPrepaidExpireDate.TabIndex = 8
        Me.lblPrepaidExpireDate.Text = "วันหมดอายุ :"
        Me.lblPrepaidExpireDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMemberName
        '
        Me.lblMemberName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberName.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberName.Location = New System.Drawing.Point(7, 77)
        Me.lblMemberName.Name = "lblMemberName"
        Me.lblMemberName.Size = New System.Drawing.Size(102, 18)
        Me.lblMemberName.TabIndex = 8
        Me.lblMemberName.Text = "ชื่อนามสกุล :"
        Me.lblMemberName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPrepaidCardNo
        '
        Me.lblPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidCardNo.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidCardNo.Location = New System.Drawing.Point(7, 37)
        Me.lblPrepaidCardNo.Name = "lblPrepaidCardNo"
        Me.lblPrepaidCardNo.Size = New System.Drawing.Size(102, 18)
        Me.lblPrepaidCardNo.TabIndex = 8
        Me.lblPrepaidCardNo.Text = "Prepaid No. :"
        Me.lblPrepaidCardNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCurrentPrepaidAmount
        '
        Me.txtCurrentPrepaidAmount.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.txtCurrentPrepaidAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCurrentPrepaidAmount.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.txtCurrentPrepaidAmount.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.txtCurrentPrepaidAmount.Location = New System.Drawing.Point(36, 179)
        Me.txtCurrentPrepaidAmount.Name = "txtCurrentPrepaidAmount"
        Me.txtCurrentPrepaidAmount.Size = New System.Drawing.Size(195, 35)
        Me.txtCurrentPrepaidAmount.TabIndex = 5
        Me.txtCurrentPrepaidAmount.Text = "100"
        Me.txtCurrentPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPrepaidCardNo
        '
        Me.txtPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPrepaidCardNo.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtPrepaidCardNo.Location = New System.Drawing.Point(112, 33)
        Me.txtPrepaidCardNo.MaxLength = 50
        Me.txtPrepaidCardNo.Name = "txtPrepaidCardNo"
        Me.txtPrepaidCardNo.Size = New System.Drawing.Size(174, 26)
        Me.txtPrepaidCardNo.TabIndex = 0
        Me.txtPrepaidCardNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblCurrentPrepaidAmount
        '
        Me.lblCurrentPrepaidAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblCurrentPrepaidAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentPrepaidAmount.Location = New System.Drawing.Point(32, 150)
        Me.lblCurrentPrepaidAmount.Name = "lblCurrentPrepaidAmount"
        Me.lblCurrentPrepaidAmount.Size = New System.Drawing.Size(207, 25)
        Me.lblCurrentPrepaidAmount.TabIndex = 108
        Me.lblCurrentPrepaidAmount.Text = "ยอดเงินปัจจุบัน :"
        Me.lblCurrentPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPayAmount
        '
        Me.lblPayAmount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPayAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblPayAmount.Location = New System.Drawing.Point(14, 90)
        Me.lblPayAmount.Name = "lblPayAmount"
        Me.lblPayAmount.Size = New System.Drawing.Size(203, 26)
        Me.lblPayAmount.TabIndex = 113
        Me.lblPayAmount.Text = "จำนวนเงินที่จ่าย :"
        Me.lblPayAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPayAmount
        '
        Me.txtPayAmount.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtPayAmount.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtPayAmount.Location = New System.Drawing.Point(18, 119)
        Me.txtPayAmount.MaxLength = 50
        Me.txtPayAmount.Name = "txtPayAmount"
        Me.txtPayAmount.Size = New System.Drawing.Size(195, 30)
        Me.txtPayAmount.TabIndex = 3
        Me.txtPayAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'xcmdSubmitPayment
        '
        Me.xcmdSubmitPayment.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSubmitPayment.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSubmitPayment.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSubmitPayment.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdSubmitPayment.ButtonColorA = System.Drawing.Color.FromArgb(250, 250, 248)
        Me.xcmdSubmitPayment.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdSubmitPayment.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSubmitPayment.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSubmitPayment.Location = New System.Drawing.Point(47, 226)
        Me.xcmdSubmitPayment.Name = "xcmdSubmitPayment"
        Me.xcmdSubmitPayment.Size = New System.Drawing.Size(151, 52)
        Me.xcmdSubmitPayment.TabIndex = 0
        Me.xcmdSubmitPayment.Text = "ตกลง"
        Me.xcmdSubmitPayment.UseVisualStyleBackColor = False
        '
        'txtTotalPayPriceLeft
        '
        Me.txtTotalPayPriceLeft.BackColor = System.Drawing.Color.AliceBlue
        Me.txtTotalPayPriceLeft.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.txtTotalPayPriceLeft.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.txtTotalPayPriceLeft.Location = New System.Drawing.Point(18, 46)
        Me.txtTotalPayPriceLeft.Name = "txtTotalPayPriceLeft"
        Me.txtTotalPayPriceLeft.Size = New System.Drawing.Size(195, 36)
        Me.txtTotalPayPriceLeft.TabIndex = 122
        Me.txtTotalPayPriceLeft.Text = "0.00"
        Me.txtTotalPayPriceLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalPayPrice
        '
        Me.lblTotalPayPrice.AutoSize = True
        Me.lblTotalPayPrice.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalPayPrice.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblTotalPayPrice.ForeColor = System.Drawing.Color.Navy
        Me.lblTotalPayPrice.Location = New System.Drawing.Point(14, 16)
        Me.lblTotalPayPrice.Name = "lblTotalPayPrice"
        Me.lblTotalPayPrice.Size = New System.Drawing.Size(182, 23)
        Me.lblTotalPayPrice.TabIndex = 121
        Me.lblTotalPayPrice.Text = "จำนวนเงินที่ต้องจ่าย"
        '
        'pnlFooter
        '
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
        Me.pnlFooter.Location = New System.Drawing.Point(0, 382)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.PanelIcon = Nothing
        Me.pnlFooter.Size = New System.Drawing.Size(724, 39)
        Me.pnlFooter.Style = ExtendedDotNET.Controls.BorderStyle.Flat
        Me.pnlFooter.TabIndex = 123
        Me.pnlFooter.TextAntialias = True
        '
        'lblFooter
        '
        Me.lblFooter.BackColor = System.Drawing.Color.Transparent
        Me.lblFooter.Font = New System.Drawing.Font("Browallia New", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblFooter.ForeColor = System.Drawing.Color.Red
        Me.lblFooter.Location = New System.Drawing.Point(14, 3)
        Me.lblFooter.Name = "lblFooter"
        Me.lblFooter.Size = New System.Drawing.Size(686, 36)
        Me.lblFooter.TabIndex = 3
        Me.lblFooter.Text = "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ ไม่อนุญาตให้ทำการจ่ายเงิน !!"
        Me.lblFooter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grbPayPrice
        '
        Me.grbPayPrice.Controls.Add(Me.txtPaymentLeft)
        Me.grbPayPrice.Controls.Add(Me.lblPaymentLeft)
        Me.grbPayPrice.Controls.Add(Me.lblTotalPayPrice)
        Me.grbPayPrice.Controls.Add(Me.txtPayAmount)
        Me.grbPayPrice.Controls.Add(Me.txtTotalPayPriceLeft)
        Me.grbPayPrice.Controls.Add(Me.xcmdSubmitPayment)
        Me.grbPayPrice.Controls.Add(Me.lblPayAmount)
        Me.grbPayPrice.Location = New System.Drawing.Point(469, 82)
        Me.grbPayPrice.Name = "grbPayPrice"
        Me.grbPayPrice.Size = New System.Drawing.Size(231, 296)
        Me.grbPayPrice.TabIndex = 4
        Me.grbPayPrice.TabStop = False
        '
        'txtPaymentLeft
        '
        Me.txtPaymentLeft.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.txtPaymentLeft.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtPaymentLeft.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        Me.txtPaymentLeft.Location = New System.Drawing.Point(18, 185)
        Me.txtPaymentLeft.MaxLength = 50
        Me.txtPaymentLeft.Name = "txtPaymentLeft"
        Me.txtPaymentLeft.ReadOnly = True
        Me.txtPaymentLeft.Size = New System.Drawing.Size(195, 29)
        Me.txtPaymentLeft.TabIndex = 123
        Me.txtPaymentLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPaymentLeft
        '
        Me.lblPaymentLeft.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPaymentLeft.ForeColor = System.Drawing.Color.Navy
        Me.lblPaymentLeft.Location = New System.Drawing.Point(14, 157)
        Me.lblPaymentLeft.Name = "lblPaymentLeft"
        Me.lblPaymentLeft.Size = New System.Drawing.Size(203, 26)
        Me.lblPaymentLeft.TabIndex = 124
        Me.lblPaymentLeft.Text = "เหลือที่ต้องจ่าย :"
        Me.lblPaymentLeft.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmPayByPrepaid
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(724, 421)
        Me.Controls.Add(Me.grbPayPrice)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.grbPrepaidDetail)
        Me.Controls.Add(Me.pnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPayByPrepaid"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Payment By Prepaid"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbPrepaidDetail.ResumeLayout(False)
        Me.grbPrepaidDetail.PerformLayout()
        Me.pnlKeyPad.ResumeLayout(False)
        Me.pnlFooter.ResumeLayout(False)
        Me.grbPayPrice.ResumeLayout(False)
        Me.grbPayPrice.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
