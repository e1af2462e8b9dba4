Partial Friend Class frmPayByRedeem
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPayByRedeem))
        Me.txtAfterRedeemPoint = New System.Windows.Forms.TextBox()
        Me.lbAfterRedeemPoint = New System.Windows.Forms.Label()
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel()
        Me.picHeader = New System.Windows.Forms.PictureBox()
        Me.xcmdClose = New MyXPButton.MyXPButton()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.grbMemberDetail = New System.Windows.Forms.GroupBox()
        Me.xcmdSearchMemberByManual = New MyXPButton.MyXPButton()
        Me.lblMaximumRedeemPoint = New System.Windows.Forms.Label()
        Me.txtMemberExpireDate = New System.Windows.Forms.Label()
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
        Me.txtMaximumRedeemPoint = New System.Windows.Forms.Label()
        Me.xcmdSearchMember = New MyXPButton.MyXPButton()
        Me.lblMemberExpireDate = New System.Windows.Forms.Label()
        Me.lblMemberName = New System.Windows.Forms.Label()
        Me.lblMemberCode = New System.Windows.Forms.Label()
        Me.txtMemberCode = New System.Windows.Forms.TextBox()
        Me.txtMinimumRedeemPoint = New System.Windows.Forms.Label()
        Me.lblMinimumRedeemPoint = New System.Windows.Forms.Label()
        Me.lblCurrentRewardPoint = New System.Windows.Forms.Label()
        Me.txtCurrentRewardPoint = New System.Windows.Forms.Label()
        Me.lblPayAmount = New System.Windows.Forms.Label()
        Me.txtPayAmount = New System.Windows.Forms.TextBox()
        Me.txtPointPerUnit = New System.Windows.Forms.Label()
        Me.lblPointPerUnit = New System.Windows.Forms.Label()
        Me.txtPerPaymentAmount = New System.Windows.Forms.Label()
        Me.lblPerPaymentAmount = New System.Windows.Forms.Label()
        Me.xcmdSubmitPayment = New MyXPButton.MyXPButton()
        Me.txtTotalPayPriceLeft = New System.Windows.Forms.Label()
        Me.lblTotalPayPrice = New System.Windows.Forms.Label()
        Me.pnlFooter = New ExtendedDotNET.Controls.Panels.Panel()
        Me.lblFooter = New System.Windows.Forms.Label()
        Me.grbRedeemPayment = New System.Windows.Forms.GroupBox()
        Me.xcmdRedeemPayment5 = New MyXPButton.MyXPButton()
        Me.xcmdNextRedeemPayment = New MyXPButton.MyXPButton()
        Me.xcmdPreviousRedeemPayment = New MyXPButton.MyXPButton()
        Me.xcmdRedeemPayment3 = New MyXPButton.MyXPButton()
        Me.xcmdRedeemPayment4 = New MyXPButton.MyXPButton()
        Me.xcmdRedeemPayment2 = New MyXPButton.MyXPButton()
        Me.xcmdRedeemPayment1 = New MyXPButton.MyXPButton()
        Me.xcmdClearPayment = New MyXPButton.MyXPButton()
        Me.grbRedeemAmount = New System.Windows.Forms.GroupBox()
        Me.xcmdRedeemAllPoint = New MyXPButton.MyXPButton()
        Me.txtRedeemPoint = New System.Windows.Forms.TextBox()
        Me.lblRedeemPoint = New System.Windows.Forms.Label()
        Me.grbPayPrice = New System.Windows.Forms.GroupBox()
        Me.txtPaymentLeft = New System.Windows.Forms.TextBox()
        Me.lblPaymentLeft = New System.Windows.Forms.Label()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbMemberDetail.SuspendLayout()
        Me.pnlKeyPad.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        Me.grbRedeemPayment.SuspendLayout()
        Me.grbRedeemAmount.SuspendLayout()
        Me.grbPayPrice.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtAfterRedeemPoint
        '
        Me.txtAfterRedeemPoint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtAfterRedeemPoint.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAfterRedeemPoint.ForeColor = System.Drawing.Color.Navy
        Me.txtAfterRedeemPoint.Location = New System.Drawing.Point(15, 185)
        Me.txtAfterRedeemPoint.Name = "txtAfterRedeemPoint"
        Me.txtAfterRedeemPoint.ReadOnly = True
        Me.txtAfterRedeemPoint.Size = New System.Drawing.Size(195, 29)
        Me.txtAfterRedeemPoint.TabIndex = 5
        Me.txtAfterRedeemPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbAfterRedeemPoint
        '
        Me.lbAfterRedeemPoint.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbAfterRedeemPoint.ForeColor = System.Drawing.Color.Red
        Me.lbAfterRedeemPoint.Location = New System.Drawing.Point(11, 157)
        Me.lbAfterRedeemPoint.Name = "lbAfterRedeemPoint"
        Me.lbAfterRedeemPoint.Size = New System.Drawing.Size(203, 24)
        Me.lbAfterRedeemPoint.TabIndex = 15
        Me.lbAfterRedeemPoint.Text = "แต้มสะสมคงเหลือ"
        Me.lbAfterRedeemPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.pnlHeader.Controls.Add(Me.picHeader)
        Me.pnlHeader.Controls.Add(Me.xcmdClose)
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlHeader.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlHeader.GradientStart = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlHeader.IconVisible = False
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PanelIcon = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(895, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Etched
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
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.Vista
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.xcmdClose.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.xcmdClose.Location = New System.Drawing.Point(767, 12)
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
        Me.lblHeader.Size = New System.Drawing.Size(251, 46)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "จ่ายเงินจากแต้มสะสม"
        '
        'grbMemberDetail
        '
        Me.grbMemberDetail.BackColor = System.Drawing.Color.Transparent
        Me.grbMemberDetail.Controls.Add(Me.xcmdSearchMemberByManual)
        Me.grbMemberDetail.Controls.Add(Me.lblMaximumRedeemPoint)
        Me.grbMemberDetail.Controls.Add(Me.txtMemberExpireDate)
        Me.grbMemberDetail.Controls.Add(Me.txtMemberName)
        Me.grbMemberDetail.Controls.Add(Me.pnlKeyPad)
        Me.grbMemberDetail.Controls.Add(Me.txtMaximumRedeemPoint)
        Me.grbMemberDetail.Controls.Add(Me.xcmdSearchMember)
        Me.grbMemberDetail.Controls.Add(Me.lblMemberExpireDate)
        Me.grbMemberDetail.Controls.Add(Me.lblMemberName)
        Me.grbMemberDetail.Controls.Add(Me.lblMemberCode)
        Me.grbMemberDetail.Controls.Add(Me.txtMemberCode)
        Me.grbMemberDetail.Controls.Add(Me.txtMinimumRedeemPoint)
        Me.grbMemberDetail.Controls.Add(Me.lblMinimumRedeemPoint)
        Me.grbMemberDetail.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbMemberDetail.ForeColor = System.Drawing.Color.Navy
        Me.grbMemberDetail.Location = New System.Drawing.Point(7, 166)
        Me.grbMemberDetail.Name = "grbMemberDetail"
        Me.grbMemberDetail.Size = New System.Drawing.Size(418, 290)
        Me.grbMemberDetail.TabIndex = 2
        Me.grbMemberDetail.TabStop = False
        Me.grbMemberDetail.Text = "ระบุข้อมูลสมาชิก"
        '
        'xcmdSearchMemberByManual
        '
        Me.xcmdSearchMemberByManual.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSearchMemberByManual.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSearchMemberByManual.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSearchMemberByManual.BtnStyle = MyXPButton.emunType.XPStyle.Color
        Me.xcmdSearchMemberByManual.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSearchMemberByManual.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSearchMemberByManual.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSearchMemberByManual.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSearchMemberByManual.Image = CType(resources.GetObject("xcmdSearchMemberByManual.Image"), System.Drawing.Image)
        Me.xcmdSearchMemberByManual.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.xcmdSearchMemberByManual.Location = New System.Drawing.Point(222, 22)
        Me.xcmdSearchMemberByManual.Name = "xcmdSearchMemberByManual"
        Me.xcmdSearchMemberByManual.Size = New System.Drawing.Size(47, 37)
        Me.xcmdSearchMemberByManual.TabIndex = 113
        Me.xcmdSearchMemberByManual.UseVisualStyleBackColor = False
        '
        'lblMaximumRedeemPoint
        '
        Me.lblMaximumRedeemPoint.BackColor = System.Drawing.Color.Transparent
        Me.lblMaximumRedeemPoint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMaximumRedeemPoint.ForeColor = System.Drawing.Color.Navy
        Me.lblMaximumRedeemPoint.Location = New System.Drawing.Point(4, 236)
        Me.lblMaximumRedeemPoint.Name = "lblMaximumRedeemPoint"
        Me.lblMaximumRedeemPoint.Size = New System.Drawing.Size(132, 26)
        Me.lblMaximumRedeemPoint.TabIndex = 112
        Me.lblMaximumRedeemPoint.Text = "แต้มสูงสุดที่ใช้ได้"
        Me.lblMaximumRedeemPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMemberExpireDate
        '
        Me.txtMemberExpireDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMemberExpireDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemberExpireDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberExpireDate.ForeColor = System.Drawing.Color.Black
        Me.txtMemberExpireDate.Location = New System.Drawing.Point(95, 162)
        Me.txtMemberExpireDate.Name = "txtMemberExpireDate"
        Me.txtMemberExpireDate.Size = New System.Drawing.Size(171, 27)
        Me.txtMemberExpireDate.TabIndex = 4
        Me.txtMemberExpireDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMemberName
        '
        Me.txtMemberName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMemberName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemberName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberName.ForeColor = System.Drawing.Color.Black
        Me.txtMemberName.Location = New System.Drawing.Point(95, 122)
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
        Me.pnlKeyPad.Location = New System.Drawing.Point(272, 30)
        Me.pnlKeyPad.Name = "pnlKeyPad"
        Me.pnlKeyPad.Size = New System.Drawing.Size(139, 221)
        Me.pnlKeyPad.TabIndex = 2
        '
        'cmdKeyPadSeven
        '
        Me.cmdKeyPadSeven.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadSeven.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadSeven.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadSeven.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadSeven.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadSeven.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadSeven.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadSeven.Location = New System.Drawing.Point(8, 0)
        Me.cmdKeyPadSeven.Name = "cmdKeyPadSeven"
        Me.cmdKeyPadSeven.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadSeven.TabIndex = 7
        Me.cmdKeyPadSeven.Text = "7"
        Me.cmdKeyPadSeven.UseVisualStyleBackColor = True
        '
        'cmdKeyPadSix
        '
        Me.cmdKeyPadSix.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadSix.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadSix.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadSix.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadSix.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadSix.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadSix.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadSix.Location = New System.Drawing.Point(92, 42)
        Me.cmdKeyPadSix.Name = "cmdKeyPadSix"
        Me.cmdKeyPadSix.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadSix.TabIndex = 6
        Me.cmdKeyPadSix.Text = "6"
        Me.cmdKeyPadSix.UseVisualStyleBackColor = True
        '
        'cmdKeyPadEight
        '
        Me.cmdKeyPadEight.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadEight.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadEight.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadEight.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadEight.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadEight.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadEight.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadEight.Location = New System.Drawing.Point(50, 0)
        Me.cmdKeyPadEight.Name = "cmdKeyPadEight"
        Me.cmdKeyPadEight.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadEight.TabIndex = 8
        Me.cmdKeyPadEight.Text = "8"
        Me.cmdKeyPadEight.UseVisualStyleBackColor = True
        '
        'cmdKeyPadOne
        '
        Me.cmdKeyPadOne.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadOne.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadOne.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadOne.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadOne.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadOne.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadOne.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadOne.Location = New System.Drawing.Point(8, 84)
        Me.cmdKeyPadOne.Name = "cmdKeyPadOne"
        Me.cmdKeyPadOne.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadOne.TabIndex = 1
        Me.cmdKeyPadOne.Text = "1"
        Me.cmdKeyPadOne.UseVisualStyleBackColor = True
        '
        'cmdKeyPadClear
        '
        Me.cmdKeyPadClear.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadClear.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadClear.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadClear.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadClear.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadClear.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadClear.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadClear.Location = New System.Drawing.Point(92, 126)
        Me.cmdKeyPadClear.Name = "cmdKeyPadClear"
        Me.cmdKeyPadClear.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadClear.TabIndex = 11
        Me.cmdKeyPadClear.Text = "C"
        Me.cmdKeyPadClear.UseVisualStyleBackColor = True
        '
        'cmdKeyPadNine
        '
        Me.cmdKeyPadNine.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadNine.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadNine.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadNine.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadNine.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadNine.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadNine.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadNine.Location = New System.Drawing.Point(92, 0)
        Me.cmdKeyPadNine.Name = "cmdKeyPadNine"
        Me.cmdKeyPadNine.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadNine.TabIndex = 9
        Me.cmdKeyPadNine.Text = "9"
        Me.cmdKeyPadNine.UseVisualStyleBackColor = True
        '
        'cmdKeyPadBack
        '
        Me.cmdKeyPadBack.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadBack.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadBack.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadBack.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadBack.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadBack.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadBack.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadBack.Location = New System.Drawing.Point(50, 126)
        Me.cmdKeyPadBack.Name = "cmdKeyPadBack"
        Me.cmdKeyPadBack.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadBack.TabIndex = 10
        Me.cmdKeyPadBack.Text = "<<"
        Me.cmdKeyPadBack.UseVisualStyleBackColor = True
        '
        'cmdKeyPadOk
        '
        Me.cmdKeyPadOk.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadOk.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadOk.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadOk.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadOk.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadOk.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadOk.ForeColor = System.Drawing.Color.Navy
        Me.cmdKeyPadOk.Image = CType(resources.GetObject("cmdKeyPadOk.Image"), System.Drawing.Image)
        Me.cmdKeyPadOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdKeyPadOk.Location = New System.Drawing.Point(7, 168)
        Me.cmdKeyPadOk.Name = "cmdKeyPadOk"
        Me.cmdKeyPadOk.Size = New System.Drawing.Size(126, 41)
        Me.cmdKeyPadOk.TabIndex = 0
        Me.cmdKeyPadOk.Text = "Enter"
        Me.cmdKeyPadOk.UseVisualStyleBackColor = True
        '
        'cmdKeyPadTwo
        '
        Me.cmdKeyPadTwo.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadTwo.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadTwo.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadTwo.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadTwo.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadTwo.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadTwo.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadTwo.Location = New System.Drawing.Point(50, 84)
        Me.cmdKeyPadTwo.Name = "cmdKeyPadTwo"
        Me.cmdKeyPadTwo.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadTwo.TabIndex = 2
        Me.cmdKeyPadTwo.Text = "2"
        Me.cmdKeyPadTwo.UseVisualStyleBackColor = True
        '
        'cmdKeyPadZero
        '
        Me.cmdKeyPadZero.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadZero.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadZero.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadZero.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadZero.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadZero.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadZero.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadZero.Location = New System.Drawing.Point(8, 126)
        Me.cmdKeyPadZero.Name = "cmdKeyPadZero"
        Me.cmdKeyPadZero.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadZero.TabIndex = 0
        Me.cmdKeyPadZero.Text = "0"
        Me.cmdKeyPadZero.UseVisualStyleBackColor = True
        '
        'cmdKeyPadFour
        '
        Me.cmdKeyPadFour.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadFour.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadFour.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadFour.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadFour.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadFour.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadFour.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadFour.Location = New System.Drawing.Point(8, 42)
        Me.cmdKeyPadFour.Name = "cmdKeyPadFour"
        Me.cmdKeyPadFour.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadFour.TabIndex = 4
        Me.cmdKeyPadFour.Text = "4"
        Me.cmdKeyPadFour.UseVisualStyleBackColor = True
        '
        'cmdKeyPadFive
        '
        Me.cmdKeyPadFive.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadFive.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadFive.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadFive.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadFive.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadFive.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadFive.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadFive.Location = New System.Drawing.Point(50, 42)
        Me.cmdKeyPadFive.Name = "cmdKeyPadFive"
        Me.cmdKeyPadFive.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadFive.TabIndex = 5
        Me.cmdKeyPadFive.Text = "5"
        Me.cmdKeyPadFive.UseVisualStyleBackColor = True
        '
        'cmdKeyPadThree
        '
        Me.cmdKeyPadThree.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadThree.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadThree.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.cmdKeyPadThree.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadThree.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadThree.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadThree.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadThree.Location = New System.Drawing.Point(92, 84)
        Me.cmdKeyPadThree.Name = "cmdKeyPadThree"
        Me.cmdKeyPadThree.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadThree.TabIndex = 3
        Me.cmdKeyPadThree.Text = "3"
        Me.cmdKeyPadThree.UseVisualStyleBackColor = True
        '
        'txtMaximumRedeemPoint
        '
        Me.txtMaximumRedeemPoint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMaximumRedeemPoint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaximumRedeemPoint.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMaximumRedeemPoint.ForeColor = System.Drawing.Color.Navy
        Me.txtMaximumRedeemPoint.Location = New System.Drawing.Point(142, 236)
        Me.txtMaximumRedeemPoint.Name = "txtMaximumRedeemPoint"
        Me.txtMaximumRedeemPoint.Size = New System.Drawing.Size(124, 31)
        Me.txtMaximumRedeemPoint.TabIndex = 6
        Me.txtMaximumRedeemPoint.Text = "100"
        Me.txtMaximumRedeemPoint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'xcmdSearchMember
        '
        Me.xcmdSearchMember.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSearchMember.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSearchMember.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSearchMember.BtnStyle = MyXPButton.emunType.XPStyle.Color
        Me.xcmdSearchMember.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSearchMember.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSearchMember.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSearchMember.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSearchMember.Image = CType(resources.GetObject("xcmdSearchMember.Image"), System.Drawing.Image)
        Me.xcmdSearchMember.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdSearchMember.Location = New System.Drawing.Point(95, 64)
        Me.xcmdSearchMember.Name = "xcmdSearchMember"
        Me.xcmdSearchMember.Size = New System.Drawing.Size(171, 46)
        Me.xcmdSearchMember.TabIndex = 1
        Me.xcmdSearchMember.Text = "ค้นหาสมาชิก"
        Me.xcmdSearchMember.UseVisualStyleBackColor = False
        '
        'lblMemberExpireDate
        '
        Me.lblMemberExpireDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberExpireDate.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberExpireDate.Location = New System.Drawing.Point(4, 166)
        Me.lblMemberExpireDate.Name = "lblMemberExpireDate"
        Me.lblMemberExpireDate.Size = New System.Drawing.Size(88, 18)
        Me.lblMemberExpireDate.TabIndex = 8
        Me.lblMemberExpireDate.Text = "วันหมดอายุ :"
        Me.lblMemberExpireDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMemberName
        '
        Me.lblMemberName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberName.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberName.Location = New System.Drawing.Point(4, 127)
        Me.lblMemberName.Name = "lblMemberName"
        Me.lblMemberName.Size = New System.Drawing.Size(88, 18)
        Me.lblMemberName.TabIndex = 8
        Me.lblMemberName.Text = "ชื่อนามสกุล :"
        Me.lblMemberName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMemberCode
        '
        Me.lblMemberCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberCode.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberCode.Location = New System.Drawing.Point(4, 37)
        Me.lblMemberCode.Name = "lblMemberCode"
        Me.lblMemberCode.Size = New System.Drawing.Size(88, 18)
        Me.lblMemberCode.TabIndex = 8
        Me.lblMemberCode.Text = "รหัสสมาชิก :"
        Me.lblMemberCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMemberCode
        '
        Me.txtMemberCode.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMemberCode.Location = New System.Drawing.Point(95, 33)
        Me.txtMemberCode.MaxLength = 50
        Me.txtMemberCode.Name = "txtMemberCode"
        Me.txtMemberCode.Size = New System.Drawing.Size(174, 26)
        Me.txtMemberCode.TabIndex = 0
        Me.txtMemberCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinimumRedeemPoint
        '
        Me.txtMinimumRedeemPoint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMinimumRedeemPoint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMinimumRedeemPoint.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMinimumRedeemPoint.ForeColor = System.Drawing.Color.Navy
        Me.txtMinimumRedeemPoint.Location = New System.Drawing.Point(142, 201)
        Me.txtMinimumRedeemPoint.Name = "txtMinimumRedeemPoint"
        Me.txtMinimumRedeemPoint.Size = New System.Drawing.Size(124, 31)
        Me.txtMinimumRedeemPoint.TabIndex = 5
        Me.txtMinimumRedeemPoint.Text = "100"
        Me.txtMinimumRedeemPoint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMinimumRedeemPoint
        '
        Me.lblMinimumRedeemPoint.BackColor = System.Drawing.Color.Transparent
        Me.lblMinimumRedeemPoint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMinimumRedeemPoint.ForeColor = System.Drawing.Color.Navy
        Me.lblMinimumRedeemPoint.Location = New System.Drawing.Point(4, 201)
        Me.lblMinimumRedeemPoint.Name = "lblMinimumRedeemPoint"
        Me.lblMinimumRedeemPoint.Size = New System.Drawing.Size(132, 26)
        Me.lblMinimumRedeemPoint.TabIndex = 110
        Me.lblMinimumRedeemPoint.Text = "แต้มต่ำสุดที่ใช้ได้"
        Me.lblMinimumRedeemPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCurrentRewardPoint
        '
        Me.lblCurrentRewardPoint.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentRewardPoint.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblCurrentRewardPoint.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentRewardPoint.Location = New System.Drawing.Point(11, 21)
        Me.lblCurrentRewardPoint.Name = "lblCurrentRewardPoint"
        Me.lblCurrentRewardPoint.Size = New System.Drawing.Size(207, 25)
        Me.lblCurrentRewardPoint.TabIndex = 108
        Me.lblCurrentRewardPoint.Text = "แต้มสะสมปัจจุบัน :"
        Me.lblCurrentRewardPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCurrentRewardPoint
        '
        Me.txtCurrentRewardPoint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCurrentRewardPoint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCurrentRewardPoint.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.txtCurrentRewardPoint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtCurrentRewardPoint.Location = New System.Drawing.Point(15, 50)
        Me.txtCurrentRewardPoint.Name = "txtCurrentRewardPoint"
        Me.txtCurrentRewardPoint.Size = New System.Drawing.Size(195, 35)
        Me.txtCurrentRewardPoint.TabIndex = 5
        Me.txtCurrentRewardPoint.Text = "100"
        Me.txtCurrentRewardPoint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtPayAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPayAmount.Location = New System.Drawing.Point(18, 119)
        Me.txtPayAmount.MaxLength = 50
        Me.txtPayAmount.Name = "txtPayAmount"
        Me.txtPayAmount.ReadOnly = True
        Me.txtPayAmount.Size = New System.Drawing.Size(195, 30)
        Me.txtPayAmount.TabIndex = 3
        Me.txtPayAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPointPerUnit
        '
        Me.txtPointPerUnit.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPointPerUnit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPointPerUnit.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPointPerUnit.ForeColor = System.Drawing.Color.Black
        Me.txtPointPerUnit.Location = New System.Drawing.Point(20, 101)
        Me.txtPointPerUnit.Name = "txtPointPerUnit"
        Me.txtPointPerUnit.Size = New System.Drawing.Size(168, 27)
        Me.txtPointPerUnit.TabIndex = 115
        Me.txtPointPerUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPointPerUnit
        '
        Me.lblPointPerUnit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPointPerUnit.ForeColor = System.Drawing.Color.Navy
        Me.lblPointPerUnit.Location = New System.Drawing.Point(17, 70)
        Me.lblPointPerUnit.Name = "lblPointPerUnit"
        Me.lblPointPerUnit.Size = New System.Drawing.Size(171, 31)
        Me.lblPointPerUnit.TabIndex = 117
        Me.lblPointPerUnit.Text = "จำนวนแต้มที่ใช้"
        Me.lblPointPerUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPerPaymentAmount
        '
        Me.txtPerPaymentAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPerPaymentAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPerPaymentAmount.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPerPaymentAmount.ForeColor = System.Drawing.Color.Black
        Me.txtPerPaymentAmount.Location = New System.Drawing.Point(207, 103)
        Me.txtPerPaymentAmount.Name = "txtPerPaymentAmount"
        Me.txtPerPaymentAmount.Size = New System.Drawing.Size(167, 27)
        Me.txtPerPaymentAmount.TabIndex = 118
        Me.txtPerPaymentAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPerPaymentAmount
        '
        Me.lblPerPaymentAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPerPaymentAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblPerPaymentAmount.Location = New System.Drawing.Point(203, 70)
        Me.lblPerPaymentAmount.Name = "lblPerPaymentAmount"
        Me.lblPerPaymentAmount.Size = New System.Drawing.Size(171, 31)
        Me.lblPerPaymentAmount.TabIndex = 119
        Me.lblPerPaymentAmount.Text = "ต่อจำนวนเงิน"
        Me.lblPerPaymentAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'xcmdSubmitPayment
        '
        Me.xcmdSubmitPayment.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSubmitPayment.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSubmitPayment.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSubmitPayment.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdSubmitPayment.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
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
        Me.txtTotalPayPriceLeft.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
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
        Me.pnlFooter.CaptionBeginColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(155, Byte), Integer))
        Me.pnlFooter.CaptionEndColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.pnlFooter.CaptionGradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlFooter.CaptionHeight = 24
        Me.pnlFooter.CaptionText = "Panel"
        Me.pnlFooter.CaptionTextAlignment = System.Drawing.StringAlignment.Near
        Me.pnlFooter.CaptionTextColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnlFooter.Controls.Add(Me.lblFooter)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlFooter.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlFooter.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlFooter.GradientStart = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlFooter.IconVisible = False
        Me.pnlFooter.Location = New System.Drawing.Point(0, 469)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.PanelIcon = Nothing
        Me.pnlFooter.Size = New System.Drawing.Size(895, 39)
        Me.pnlFooter.Style = ExtendedDotNET.Controls.BorderStyle.Etched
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
        Me.lblFooter.Size = New System.Drawing.Size(848, 36)
        Me.lblFooter.TabIndex = 3
        Me.lblFooter.Text = "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ ไม่อนุญาตให้ทำการแลกแต้ม !!"
        Me.lblFooter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grbRedeemPayment
        '
        Me.grbRedeemPayment.Controls.Add(Me.xcmdRedeemPayment5)
        Me.grbRedeemPayment.Controls.Add(Me.xcmdNextRedeemPayment)
        Me.grbRedeemPayment.Controls.Add(Me.xcmdPreviousRedeemPayment)
        Me.grbRedeemPayment.Controls.Add(Me.xcmdRedeemPayment3)
        Me.grbRedeemPayment.Controls.Add(Me.xcmdRedeemPayment4)
        Me.grbRedeemPayment.Controls.Add(Me.xcmdRedeemPayment2)
        Me.grbRedeemPayment.Controls.Add(Me.xcmdRedeemPayment1)
        Me.grbRedeemPayment.Location = New System.Drawing.Point(20, 70)
        Me.grbRedeemPayment.Name = "grbRedeemPayment"
        Me.grbRedeemPayment.Size = New System.Drawing.Size(870, 90)
        Me.grbRedeemPayment.TabIndex = 1
        Me.grbRedeemPayment.TabStop = False
        '
        'xcmdRedeemPayment5
        '
        Me.xcmdRedeemPayment5.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdRedeemPayment5.BackColor = System.Drawing.Color.Transparent
        Me.xcmdRedeemPayment5.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdRedeemPayment5.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdRedeemPayment5.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdRedeemPayment5.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdRedeemPayment5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdRedeemPayment5.ForeColor = System.Drawing.Color.Navy
        Me.xcmdRedeemPayment5.Location = New System.Drawing.Point(646, 11)
        Me.xcmdRedeemPayment5.Name = "xcmdRedeemPayment5"
        Me.xcmdRedeemPayment5.Size = New System.Drawing.Size(140, 74)
        Me.xcmdRedeemPayment5.TabIndex = 4
        Me.xcmdRedeemPayment5.Text = "1,000,000 pt"
        Me.xcmdRedeemPayment5.UseVisualStyleBackColor = False
        '
        'xcmdNextRedeemPayment
        '
        Me.xcmdNextRedeemPayment.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdNextRedeemPayment.BackColor = System.Drawing.Color.Transparent
        Me.xcmdNextRedeemPayment.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdNextRedeemPayment.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdNextRedeemPayment.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdNextRedeemPayment.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdNextRedeemPayment.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdNextRedeemPayment.ForeColor = System.Drawing.Color.Navy
        Me.xcmdNextRedeemPayment.Location = New System.Drawing.Point(795, 11)
        Me.xcmdNextRedeemPayment.Name = "xcmdNextRedeemPayment"
        Me.xcmdNextRedeemPayment.Size = New System.Drawing.Size(65, 74)
        Me.xcmdNextRedeemPayment.TabIndex = 6
        Me.xcmdNextRedeemPayment.Text = ">>"
        Me.xcmdNextRedeemPayment.UseVisualStyleBackColor = False
        '
        'xcmdPreviousRedeemPayment
        '
        Me.xcmdPreviousRedeemPayment.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPreviousRedeemPayment.BackColor = System.Drawing.Color.Transparent
        Me.xcmdPreviousRedeemPayment.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPreviousRedeemPayment.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdPreviousRedeemPayment.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPreviousRedeemPayment.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdPreviousRedeemPayment.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdPreviousRedeemPayment.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPreviousRedeemPayment.Location = New System.Drawing.Point(12, 11)
        Me.xcmdPreviousRedeemPayment.Name = "xcmdPreviousRedeemPayment"
        Me.xcmdPreviousRedeemPayment.Size = New System.Drawing.Size(65, 74)
        Me.xcmdPreviousRedeemPayment.TabIndex = 5
        Me.xcmdPreviousRedeemPayment.Text = "<<"
        Me.xcmdPreviousRedeemPayment.UseVisualStyleBackColor = False
        '
        'xcmdRedeemPayment3
        '
        Me.xcmdRedeemPayment3.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdRedeemPayment3.BackColor = System.Drawing.Color.Transparent
        Me.xcmdRedeemPayment3.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdRedeemPayment3.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdRedeemPayment3.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdRedeemPayment3.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdRedeemPayment3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdRedeemPayment3.ForeColor = System.Drawing.Color.Navy
        Me.xcmdRedeemPayment3.Location = New System.Drawing.Point(368, 11)
        Me.xcmdRedeemPayment3.Name = "xcmdRedeemPayment3"
        Me.xcmdRedeemPayment3.Size = New System.Drawing.Size(140, 74)
        Me.xcmdRedeemPayment3.TabIndex = 2
        Me.xcmdRedeemPayment3.Text = "1,000,000 pt"
        Me.xcmdRedeemPayment3.UseVisualStyleBackColor = False
        '
        'xcmdRedeemPayment4
        '
        Me.xcmdRedeemPayment4.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdRedeemPayment4.BackColor = System.Drawing.Color.Transparent
        Me.xcmdRedeemPayment4.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdRedeemPayment4.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdRedeemPayment4.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdRedeemPayment4.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdRedeemPayment4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdRedeemPayment4.ForeColor = System.Drawing.Color.Navy
        Me.xcmdRedeemPayment4.Location = New System.Drawing.Point(507, 11)
        Me.xcmdRedeemPayment4.Name = "xcmdRedeemPayment4"
        Me.xcmdRedeemPayment4.Size = New System.Drawing.Size(140, 74)
        Me.xcmdRedeemPayment4.TabIndex = 3
        Me.xcmdRedeemPayment4.Text = "1,000,000 pt"
        Me.xcmdRedeemPayment4.UseVisualStyleBackColor = False
        '
        'xcmdRedeemPayment2
        '
        Me.xcmdRedeemPayment2.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdRedeemPayment2.BackColor = System.Drawing.Color.Transparent
        Me.xcmdRedeemPayment2.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdRedeemPayment2.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdRedeemPayment2.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdRedeemPayment2.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdRedeemPayment2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdRedeemPayment2.ForeColor = System.Drawing.Color.Navy
        Me.xcmdRedeemPayment2.Location = New System.Drawing.Point(229, 11)
        Me.xcmdRedeemPayment2.Name = "xcmdRedeemPayment2"
        Me.xcmdRedeemPayment2.Size = New System.Drawing.Size(140, 74)
        Me.xcmdRedeemPayment2.TabIndex = 1
        Me.xcmdRedeemPayment2.Text = "1,000,000 pt"
        Me.xcmdRedeemPayment2.UseVisualStyleBackColor = False
        '
        'xcmdRedeemPayment1
        '
        Me.xcmdRedeemPayment1.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdRedeemPayment1.BackColor = System.Drawing.Color.Transparent
        Me.xcmdRedeemPayment1.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdRedeemPayment1.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdRedeemPayment1.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdRedeemPayment1.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdRedeemPayment1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdRedeemPayment1.ForeColor = System.Drawing.Color.Navy
        Me.xcmdRedeemPayment1.Location = New System.Drawing.Point(90, 11)
        Me.xcmdRedeemPayment1.Name = "xcmdRedeemPayment1"
        Me.xcmdRedeemPayment1.Size = New System.Drawing.Size(140, 74)
        Me.xcmdRedeemPayment1.TabIndex = 0
        Me.xcmdRedeemPayment1.Text = "1,000,000 pt"
        Me.xcmdRedeemPayment1.UseVisualStyleBackColor = False
        '
        'xcmdClearPayment
        '
        Me.xcmdClearPayment.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdClearPayment.BackColor = System.Drawing.Color.Transparent
        Me.xcmdClearPayment.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdClearPayment.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdClearPayment.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClearPayment.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdClearPayment.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdClearPayment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.xcmdClearPayment.Location = New System.Drawing.Point(117, 230)
        Me.xcmdClearPayment.Name = "xcmdClearPayment"
        Me.xcmdClearPayment.Size = New System.Drawing.Size(101, 52)
        Me.xcmdClearPayment.TabIndex = 1
        Me.xcmdClearPayment.Text = "เคลียร์"
        Me.xcmdClearPayment.UseVisualStyleBackColor = False
        '
        'grbRedeemAmount
        '
        Me.grbRedeemAmount.Controls.Add(Me.xcmdRedeemAllPoint)
        Me.grbRedeemAmount.Controls.Add(Me.txtRedeemPoint)
        Me.grbRedeemAmount.Controls.Add(Me.xcmdClearPayment)
        Me.grbRedeemAmount.Controls.Add(Me.txtAfterRedeemPoint)
        Me.grbRedeemAmount.Controls.Add(Me.lblRedeemPoint)
        Me.grbRedeemAmount.Controls.Add(Me.lbAfterRedeemPoint)
        Me.grbRedeemAmount.Controls.Add(Me.txtCurrentRewardPoint)
        Me.grbRedeemAmount.Controls.Add(Me.lblCurrentRewardPoint)
        Me.grbRedeemAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.grbRedeemAmount.ForeColor = System.Drawing.Color.Navy
        Me.grbRedeemAmount.Location = New System.Drawing.Point(429, 168)
        Me.grbRedeemAmount.Name = "grbRedeemAmount"
        Me.grbRedeemAmount.Size = New System.Drawing.Size(224, 288)
        Me.grbRedeemAmount.TabIndex = 3
        Me.grbRedeemAmount.TabStop = False
        Me.grbRedeemAmount.Text = "แต้มสะสมที่ใช้"
        '
        'xcmdRedeemAllPoint
        '
        Me.xcmdRedeemAllPoint.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdRedeemAllPoint.BackColor = System.Drawing.Color.Transparent
        Me.xcmdRedeemAllPoint.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdRedeemAllPoint.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.xcmdRedeemAllPoint.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdRedeemAllPoint.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdRedeemAllPoint.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.xcmdRedeemAllPoint.ForeColor = System.Drawing.Color.Navy
        Me.xcmdRedeemAllPoint.Location = New System.Drawing.Point(6, 230)
        Me.xcmdRedeemAllPoint.Name = "xcmdRedeemAllPoint"
        Me.xcmdRedeemAllPoint.Size = New System.Drawing.Size(102, 52)
        Me.xcmdRedeemAllPoint.TabIndex = 116
        Me.xcmdRedeemAllPoint.Text = "Use All"
        Me.xcmdRedeemAllPoint.UseVisualStyleBackColor = False
        '
        'txtRedeemPoint
        '
        Me.txtRedeemPoint.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtRedeemPoint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRedeemPoint.Location = New System.Drawing.Point(15, 122)
        Me.txtRedeemPoint.MaxLength = 20
        Me.txtRedeemPoint.Name = "txtRedeemPoint"
        Me.txtRedeemPoint.Size = New System.Drawing.Size(195, 30)
        Me.txtRedeemPoint.TabIndex = 0
        Me.txtRedeemPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblRedeemPoint
        '
        Me.lblRedeemPoint.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblRedeemPoint.ForeColor = System.Drawing.Color.Navy
        Me.lblRedeemPoint.Location = New System.Drawing.Point(15, 93)
        Me.lblRedeemPoint.Name = "lblRedeemPoint"
        Me.lblRedeemPoint.Size = New System.Drawing.Size(203, 26)
        Me.lblRedeemPoint.TabIndex = 115
        Me.lblRedeemPoint.Text = "จำนวนแต้มที่ใช้แลกทั้งหมด"
        Me.lblRedeemPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.grbPayPrice.Location = New System.Drawing.Point(659, 172)
        Me.grbPayPrice.Name = "grbPayPrice"
        Me.grbPayPrice.Size = New System.Drawing.Size(231, 284)
        Me.grbPayPrice.TabIndex = 4
        Me.grbPayPrice.TabStop = False
        '
        'txtPaymentLeft
        '
        Me.txtPaymentLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPaymentLeft.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtPaymentLeft.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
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
        'frmPayByRedeem
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(895, 508)
        Me.Controls.Add(Me.grbRedeemPayment)
        Me.Controls.Add(Me.grbPayPrice)
        Me.Controls.Add(Me.grbRedeemAmount)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.txtPerPaymentAmount)
        Me.Controls.Add(Me.lblPerPaymentAmount)
        Me.Controls.Add(Me.txtPointPerUnit)
        Me.Controls.Add(Me.lblPointPerUnit)
        Me.Controls.Add(Me.grbMemberDetail)
        Me.Controls.Add(Me.pnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPayByRedeem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Redeem Point"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbMemberDetail.ResumeLayout(False)
        Me.grbMemberDetail.PerformLayout()
        Me.pnlKeyPad.ResumeLayout(False)
        Me.pnlFooter.ResumeLayout(False)
        Me.grbRedeemPayment.ResumeLayout(False)
        Me.grbRedeemAmount.ResumeLayout(False)
        Me.grbRedeemAmount.PerformLayout()
        Me.grbPayPrice.ResumeLayout(False)
        Me.grbPayPrice.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents xcmdSearchMemberByManual As MyXPButton.MyXPButton
    Friend WithEvents lbAfterRedeemPoint As System.Windows.Forms.Label
    Friend WithEvents txtAfterRedeemPoint As System.Windows.Forms.TextBox
    Private WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents picHeader As System.Windows.Forms.PictureBox
    Private WithEvents xcmdClose As MyXPButton.MyXPButton
    Private WithEvents lblHeader As System.Windows.Forms.Label
    Private WithEvents grbMemberDetail As System.Windows.Forms.GroupBox
    Private WithEvents txtMemberExpireDate As System.Windows.Forms.Label
    Private WithEvents xcmdRedeemAllPoint As MyXPButton.MyXPButton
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
    Private WithEvents xcmdSearchMember As MyXPButton.MyXPButton
    Private WithEvents lblMemberExpireDate As System.Windows.Forms.Label
    Private WithEvents lblMemberName As System.Windows.Forms.Label
    Private WithEvents lblMemberCode As System.Windows.Forms.Label
    Private WithEvents txtMemberCode As System.Windows.Forms.TextBox
    Private WithEvents txtCurrentRewardPoint As System.Windows.Forms.Label
    Private WithEvents lblCurrentRewardPoint As System.Windows.Forms.Label
    Private WithEvents lblPayAmount As System.Windows.Forms.Label
    Private WithEvents txtPayAmount As System.Windows.Forms.TextBox
    Private WithEvents txtPointPerUnit As System.Windows.Forms.Label
    Private WithEvents lblPointPerUnit As System.Windows.Forms.Label
    Private WithEvents txtPerPaymentAmount As System.Windows.Forms.Label
    Private WithEvents lblPerPaymentAmount As System.Windows.Forms.Label
    Private WithEvents xcmdSubmitPayment As MyXPButton.MyXPButton
    Friend WithEvents txtTotalPayPriceLeft As System.Windows.Forms.Label
    Friend WithEvents lblTotalPayPrice As System.Windows.Forms.Label
    Private WithEvents xcmdRedeemPayment5 As MyXPButton.MyXPButton
    Friend WithEvents grbRedeemAmount As System.Windows.Forms.GroupBox
    Friend WithEvents grbPayPrice As System.Windows.Forms.GroupBox
    Private WithEvents txtRedeemPoint As System.Windows.Forms.TextBox
    Private WithEvents lblRedeemPoint As System.Windows.Forms.Label
    Private WithEvents lblMinimumRedeemPoint As System.Windows.Forms.Label
    Private WithEvents txtMinimumRedeemPoint As System.Windows.Forms.Label
    Private WithEvents txtPaymentLeft As System.Windows.Forms.TextBox
    Private WithEvents lblPaymentLeft As System.Windows.Forms.Label
    Private WithEvents lblMaximumRedeemPoint As System.Windows.Forms.Label
    Private WithEvents txtMaximumRedeemPoint As System.Windows.Forms.Label
    Private WithEvents pnlFooter As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents lblFooter As System.Windows.Forms.Label
    Friend WithEvents grbRedeemPayment As System.Windows.Forms.GroupBox
    Private WithEvents xcmdNextRedeemPayment As MyXPButton.MyXPButton
    Private WithEvents xcmdPreviousRedeemPayment As MyXPButton.MyXPButton
    Private WithEvents xcmdClearPayment As MyXPButton.MyXPButton
    Private WithEvents xcmdRedeemPayment1 As MyXPButton.MyXPButton
    Private WithEvents xcmdRedeemPayment2 As MyXPButton.MyXPButton
    Private WithEvents xcmdRedeemPayment3 As MyXPButton.MyXPButton
    Private WithEvents xcmdRedeemPayment4 As MyXPButton.MyXPButton
End Class
