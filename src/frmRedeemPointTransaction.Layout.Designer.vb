Imports POSTypeClass
Partial Class frmRedeemPointTransaction
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRedeemPointTransaction))
        Dim Row1 As XPTable.Models.Row = New XPTable.Models.Row()
        Dim Cell1 As XPTable.Models.Cell = New XPTable.Models.Cell()
        Dim Cell2 As XPTable.Models.Cell = New XPTable.Models.Cell()
        Dim Cell3 As XPTable.Models.Cell = New XPTable.Models.Cell()
        Dim Cell4 As XPTable.Models.Cell = New XPTable.Models.Cell()
        Dim Cell5 As XPTable.Models.Cell = New XPTable.Models.Cell()
        Dim Cell6 As XPTable.Models.Cell = New XPTable.Models.Cell()
        Me.txtTotalRedeemPoint = New System.Windows.Forms.TextBox()
        Me.lblTotalRedeemPoint = New System.Windows.Forms.Label()
        Me.txtAfterRedeemPoint = New System.Windows.Forms.TextBox()
        Me.lbAfterRedeemPoint = New System.Windows.Forms.Label()
        Me.cmdDisplayPointHistory = New C1.Win.C1Input.C1Button()
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel()
        Me.xcmdVoidRedeem = New MyXPButton.MyXPButton()
        Me.xcmdReprintRedeem = New MyXPButton.MyXPButton()
        Me.picHeader = New System.Windows.Forms.PictureBox()
        Me.xcmdClose = New MyXPButton.MyXPButton()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.xcmdSubmitRedeemPoint = New MyXPButton.MyXPButton()
        Me.txtRedeemNote = New System.Windows.Forms.TextBox()
        Me.lblRedeemNote = New System.Windows.Forms.Label()
        Me.grbMemberDetail = New System.Windows.Forms.GroupBox()
        Me.txtMemberMobile = New System.Windows.Forms.Label()
        Me.txtMemberExpireDate = New System.Windows.Forms.Label()
        Me.txtMemberTelePhone = New System.Windows.Forms.Label()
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
        Me.xcmdSearchMember = New MyXPButton.MyXPButton()
        Me.lblCurrentRewardPoint = New System.Windows.Forms.Label()
        Me.txtCurrentRewardPoint = New System.Windows.Forms.Label()
        Me.lblMemberExpireDate = New System.Windows.Forms.Label()
        Me.lblMemberTelephone = New System.Windows.Forms.Label()
        Me.lblMemberMobile = New System.Windows.Forms.Label()
        Me.lblMemberName = New System.Windows.Forms.Label()
        Me.lblMemberCode = New System.Windows.Forms.Label()
        Me.txtMemberCode = New System.Windows.Forms.TextBox()
        Me.pnlRedeemProduct = New System.Windows.Forms.Panel()
        Me.cmdNextRedeemProduct = New MyXPButton.MyXPButton()
        Me.cmdRedeemProduct5 = New MyXPButton.MyXPButton()
        Me.cmdRedeemProduct4 = New MyXPButton.MyXPButton()
        Me.cmdRedeemProduct10 = New MyXPButton.MyXPButton()
        Me.cmdRedeemProduct8 = New MyXPButton.MyXPButton()
        Me.cmdRedeemProduct3 = New MyXPButton.MyXPButton()
        Me.cmdRedeemProduct9 = New MyXPButton.MyXPButton()
        Me.cmdRedeemProduct7 = New MyXPButton.MyXPButton()
        Me.cmdRedeemProduct2 = New MyXPButton.MyXPButton()
        Me.cmdPreviousRedeemProduct = New MyXPButton.MyXPButton()
        Me.cmdRedeemProduct6 = New MyXPButton.MyXPButton()
        Me.cmdRedeemProduct1 = New MyXPButton.MyXPButton()
        Me.pnlRedeemName = New System.Windows.Forms.Panel()
        Me.cmdNextRedeemName = New MyXPButton.MyXPButton()
        Me.cmdRedeemName5 = New MyXPButton.MyXPButton()
        Me.cmdRedeemName4 = New MyXPButton.MyXPButton()
        Me.cmdRedeemName3 = New MyXPButton.MyXPButton()
        Me.cmdRedeemName6 = New MyXPButton.MyXPButton()
        Me.cmdRedeemName2 = New MyXPButton.MyXPButton()
        Me.cmdPreviousRedeemName = New MyXPButton.MyXPButton()
        Me.cmdRedeemName1 = New MyXPButton.MyXPButton()
        Me.cmlRedeemDetail = New XPTable.Models.ColumnModel()
        Me.txtRedeemNo = New XPTable.Models.TextColumn()
        Me.txtColRedeemProduct = New XPTable.Models.TextColumn()
        Me.txtColRedeemPointPerUnit = New XPTable.Models.TextColumn()
        Me.txtColRedeemAmount = New XPTable.Models.TextColumn()
        Me.txtColRedeemTotalPoint = New XPTable.Models.TextColumn()
        Me.cmdColDeleteRedeem = New XPTable.Models.ButtonColumn()
        Me.tmlRedeemDetail = New XPTable.Models.TableModel()
        Me.xptDisplayRedeemDetail = New XPTable.Models.Table()
        Me.pnlFooter = New ExtendedDotNET.Controls.Panels.Panel()
        Me.lblFooter = New System.Windows.Forms.Label()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbMemberDetail.SuspendLayout()
        Me.pnlKeyPad.SuspendLayout()
        Me.pnlRedeemProduct.SuspendLayout()
        Me.pnlRedeemName.SuspendLayout()
        CType(Me.xptDisplayRedeemDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTotalRedeemPoint
        '
        Me.txtTotalRedeemPoint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTotalRedeemPoint.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtTotalRedeemPoint.ForeColor = System.Drawing.Color.Navy
        Me.txtTotalRedeemPoint.Location = New System.Drawing.Point(257, 368)
        Me.txtTotalRedeemPoint.Name = "txtTotalRedeemPoint"
        Me.txtTotalRedeemPoint.ReadOnly = True
        Me.txtTotalRedeemPoint.Size = New System.Drawing.Size(162, 30)
        Me.txtTotalRedeemPoint.TabIndex = 4
        Me.txtTotalRedeemPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalRedeemPoint
        '
        Me.lblTotalRedeemPoint.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblTotalRedeemPoint.ForeColor = System.Drawing.Color.Navy
        Me.lblTotalRedeemPoint.Location = New System.Drawing.Point(20, 367)
        Me.lblTotalRedeemPoint.Name = "lblTotalRedeemPoint"
        Me.lblTotalRedeemPoint.Size = New System.Drawing.Size(231, 24)
        Me.lblTotalRedeemPoint.TabIndex = 63
        Me.lblTotalRedeemPoint.Text = "จำนวนแต้มที่ใช้แลกทั้งหมด"
        Me.lblTotalRedeemPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAfterRedeemPoint
        '
        Me.txtAfterRedeemPoint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtAfterRedeemPoint.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtAfterRedeemPoint.ForeColor = System.Drawing.Color.Navy
        Me.txtAfterRedeemPoint.Location = New System.Drawing.Point(257, 404)
        Me.txtAfterRedeemPoint.Name = "txtAfterRedeemPoint"
        Me.txtAfterRedeemPoint.ReadOnly = True
        Me.txtAfterRedeemPoint.Size = New System.Drawing.Size(162, 30)
        Me.txtAfterRedeemPoint.TabIndex = 5
        Me.txtAfterRedeemPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbAfterRedeemPoint
        '
        Me.lbAfterRedeemPoint.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbAfterRedeemPoint.ForeColor = System.Drawing.Color.Red
        Me.lbAfterRedeemPoint.Location = New System.Drawing.Point(21, 401)
        Me.lbAfterRedeemPoint.Name = "lbAfterRedeemPoint"
        Me.lbAfterRedeemPoint.Size = New System.Drawing.Size(230, 24)
        Me.lbAfterRedeemPoint.TabIndex = 15
        Me.lbAfterRedeemPoint.Text = "จำนวนแต้มสะสมคงเหลือ"
        Me.lbAfterRedeemPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdDisplayPointHistory
        '
        Me.cmdDisplayPointHistory.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDisplayPointHistory.ForeColor = System.Drawing.Color.Navy
        Me.cmdDisplayPointHistory.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDisplayPointHistory.Location = New System.Drawing.Point(315, 244)
        Me.cmdDisplayPointHistory.Name = "cmdDisplayPointHistory"
        Me.cmdDisplayPointHistory.Size = New System.Drawing.Size(120, 41)
        Me.cmdDisplayPointHistory.TabIndex = 4
        Me.cmdDisplayPointHistory.Text = "ประวัติแต้มสะสม"
        Me.cmdDisplayPointHistory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDisplayPointHistory.UseCompatibleTextRendering = True
        Me.cmdDisplayPointHistory.UseVisualStyleBackColor = True
        Me.cmdDisplayPointHistory.Visible = False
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
        Me.pnlHeader.Controls.Add(Me.xcmdVoidRedeem)
        Me.pnlHeader.Controls.Add(Me.xcmdReprintRedeem)
        Me.pnlHeader.Controls.Add(Me.picHeader)
        Me.pnlHeader.Controls.Add(Me.xcmdClose)
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Font = CType(New System.Drawing.Font("Arial", 14.0!), System.Drawing.Font)
        Me.pnlHeader.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlHeader.GradientStart = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlHeader.IconVisible = False
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PanelIcon = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(949, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Office2003
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.TextAntialias = True
        '
        'xcmdVoidRedeem
        '
        Me.xcmdVoidRedeem.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdVoidRedeem.BackColor = System.Drawing.Color.Transparent
        Me.xcmdVoidRedeem.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdVoidRedeem.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.xcmdVoidRedeem.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdVoidRedeem.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdVoidRedeem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdVoidRedeem.ForeColor = System.Drawing.Color.Navy
        Me.xcmdVoidRedeem.Image = CType(resources.GetObject("xcmdVoidRedeem.Image"), System.Drawing.Image)
        Me.xcmdVoidRedeem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdVoidRedeem.Location = New System.Drawing.Point(545, 9)
        Me.xcmdVoidRedeem.Name = "xcmdVoidRedeem"
        Me.xcmdVoidRedeem.Size = New System.Drawing.Size(136, 49)
        Me.xcmdVoidRedeem.TabIndex = 99
        Me.xcmdVoidRedeem.Text = "Void"
        Me.xcmdVoidRedeem.UseVisualStyleBackColor = False
        '
        'xcmdReprintRedeem
        '
        Me.xcmdReprintRedeem.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdReprintRedeem.BackColor = System.Drawing.Color.Transparent
        Me.xcmdReprintRedeem.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdReprintRedeem.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.xcmdReprintRedeem.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdReprintRedeem.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdReprintRedeem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdReprintRedeem.ForeColor = System.Drawing.Color.Navy
        Me.xcmdReprintRedeem.Image = CType(resources.GetObject("xcmdReprintRedeem.Image"), System.Drawing.Image)
        Me.xcmdReprintRedeem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdReprintRedeem.Location = New System.Drawing.Point(402, 8)
        Me.xcmdReprintRedeem.Name = "xcmdReprintRedeem"
        Me.xcmdReprintRedeem.Size = New System.Drawing.Size(136, 49)
        Me.xcmdReprintRedeem.TabIndex = 98
        Me.xcmdReprintRedeem.Text = "Reprint"
        Me.xcmdReprintRedeem.UseVisualStyleBackColor = False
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
        Me.xcmdClose.BtnStyle = MyXPButton.emunType.XPStyle.Calendar
        Me.xcmdClose.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdClose.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.xcmdClose.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdClose.ForeColor = System.Drawing.Color.Maroon
        Me.xcmdClose.Location = New System.Drawing.Point(813, 9)
        Me.xcmdClose.Name = "xcmdClose"
        Me.xcmdClose.Size = New System.Drawing.Size(116, 49)
        Me.xcmdClose.TabIndex = 46
        Me.xcmdClose.Text = "Cancel"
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
        Me.lblHeader.Size = New System.Drawing.Size(281, 46)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "แลกสินค้าจากแต้มสะสม"
        '
        'xcmdSubmitRedeemPoint
        '
        Me.xcmdSubmitRedeemPoint.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSubmitRedeemPoint.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSubmitRedeemPoint.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSubmitRedeemPoint.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.xcmdSubmitRedeemPoint.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSubmitRedeemPoint.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xcmdSubmitRedeemPoint.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSubmitRedeemPoint.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSubmitRedeemPoint.Image = CType(resources.GetObject("xcmdSubmitRedeemPoint.Image"), System.Drawing.Image)
        Me.xcmdSubmitRedeemPoint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdSubmitRedeemPoint.Location = New System.Drawing.Point(770, 440)
        Me.xcmdSubmitRedeemPoint.Name = "xcmdSubmitRedeemPoint"
        Me.xcmdSubmitRedeemPoint.Size = New System.Drawing.Size(170, 49)
        Me.xcmdSubmitRedeemPoint.TabIndex = 97
        Me.xcmdSubmitRedeemPoint.Text = "Apply"
        Me.xcmdSubmitRedeemPoint.UseVisualStyleBackColor = False
        '
        'txtRedeemNote
        '
        Me.txtRedeemNote.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtRedeemNote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRedeemNote.Location = New System.Drawing.Point(557, 367)
        Me.txtRedeemNote.MaxLength = 50
        Me.txtRedeemNote.Multiline = True
        Me.txtRedeemNote.Name = "txtRedeemNote"
        Me.txtRedeemNote.Size = New System.Drawing.Size(328, 65)
        Me.txtRedeemNote.TabIndex = 6
        '
        'lblRedeemNote
        '
        Me.lblRedeemNote.AutoSize = True
        Me.lblRedeemNote.BackColor = System.Drawing.Color.Transparent
        Me.lblRedeemNote.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblRedeemNote.ForeColor = System.Drawing.Color.Navy
        Me.lblRedeemNote.Location = New System.Drawing.Point(450, 367)
        Me.lblRedeemNote.Name = "lblRedeemNote"
        Me.lblRedeemNote.Size = New System.Drawing.Size(89, 19)
        Me.lblRedeemNote.TabIndex = 111
        Me.lblRedeemNote.Text = "หมายเหตุ :"
        Me.lblRedeemNote.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grbMemberDetail
        '
        Me.grbMemberDetail.BackColor = System.Drawing.Color.Transparent
        Me.grbMemberDetail.Controls.Add(Me.cmdDisplayPointHistory)
        Me.grbMemberDetail.Controls.Add(Me.txtMemberMobile)
        Me.grbMemberDetail.Controls.Add(Me.txtMemberExpireDate)
        Me.grbMemberDetail.Controls.Add(Me.txtMemberTelePhone)
        Me.grbMemberDetail.Controls.Add(Me.txtMemberName)
        Me.grbMemberDetail.Controls.Add(Me.pnlKeyPad)
        Me.grbMemberDetail.Controls.Add(Me.xcmdSearchMember)
        Me.grbMemberDetail.Controls.Add(Me.lblCurrentRewardPoint)
        Me.grbMemberDetail.Controls.Add(Me.txtCurrentRewardPoint)
        Me.grbMemberDetail.Controls.Add(Me.lblMemberExpireDate)
        Me.grbMemberDetail.Controls.Add(Me.lblMemberTelephone)
        Me.grbMemberDetail.Controls.Add(Me.lblMemberMobile)
        Me.grbMemberDetail.Controls.Add(Me.lblMemberName)
        Me.grbMemberDetail.Controls.Add(Me.lblMemberCode)
        Me.grbMemberDetail.Controls.Add(Me.txtMemberCode)
        Me.grbMemberDetail.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbMemberDetail.ForeColor = System.Drawing.Color.Navy
        Me.grbMemberDetail.Location = New System.Drawing.Point(8, 67)
        Me.grbMemberDetail.Name = "grbMemberDetail"
        Me.grbMemberDetail.Size = New System.Drawing.Size(440, 288)
        Me.grbMemberDetail.TabIndex = 1
        Me.grbMemberDetail.TabStop = False
        Me.grbMemberDetail.Text = "ระบุข้อมูลสมาชิก"
        '
        'txtMemberMobile
        '
        Me.txtMemberMobile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMemberMobile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemberMobile.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberMobile.ForeColor = System.Drawing.Color.Black
        Me.txtMemberMobile.Location = New System.Drawing.Point(108, 148)
        Me.txtMemberMobile.Name = "txtMemberMobile"
        Me.txtMemberMobile.Size = New System.Drawing.Size(195, 27)
        Me.txtMemberMobile.TabIndex = 4
        Me.txtMemberMobile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMemberExpireDate
        '
        Me.txtMemberExpireDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMemberExpireDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemberExpireDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberExpireDate.ForeColor = System.Drawing.Color.Black
        Me.txtMemberExpireDate.Location = New System.Drawing.Point(108, 212)
        Me.txtMemberExpireDate.Name = "txtMemberExpireDate"
        Me.txtMemberExpireDate.Size = New System.Drawing.Size(195, 27)
        Me.txtMemberExpireDate.TabIndex = 6
        Me.txtMemberExpireDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMemberTelePhone
        '
        Me.txtMemberTelePhone.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMemberTelePhone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemberTelePhone.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberTelePhone.ForeColor = System.Drawing.Color.Black
        Me.txtMemberTelePhone.Location = New System.Drawing.Point(108, 180)
        Me.txtMemberTelePhone.Name = "txtMemberTelePhone"
        Me.txtMemberTelePhone.Size = New System.Drawing.Size(195, 27)
        Me.txtMemberTelePhone.TabIndex = 5
        Me.txtMemberTelePhone.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMemberName
        '
        Me.txtMemberName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMemberName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemberName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberName.ForeColor = System.Drawing.Color.Black
        Me.txtMemberName.Location = New System.Drawing.Point(108, 116)
        Me.txtMemberName.Name = "txtMemberName"
        Me.txtMemberName.Size = New System.Drawing.Size(195, 27)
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
        Me.pnlKeyPad.Location = New System.Drawing.Point(309, 30)
        Me.pnlKeyPad.Name = "pnlKeyPad"
        Me.pnlKeyPad.Size = New System.Drawing.Size(129, 214)
        Me.pnlKeyPad.TabIndex = 2
        '
        'cmdKeyPadSeven
        '
        Me.cmdKeyPadSeven.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadSeven.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadSeven.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadSeven.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadSeven.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadSeven.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadSeven.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadSeven.Location = New System.Drawing.Point(1, 0)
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
        Me.cmdKeyPadSix.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadSix.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadSix.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadSix.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadSix.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadSix.Location = New System.Drawing.Point(85, 42)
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
        Me.cmdKeyPadEight.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadEight.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadEight.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadEight.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadEight.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadEight.Location = New System.Drawing.Point(43, 0)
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
        Me.cmdKeyPadOne.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadOne.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadOne.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadOne.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadOne.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadOne.Location = New System.Drawing.Point(1, 84)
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
        Me.cmdKeyPadClear.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadClear.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadClear.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadClear.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadClear.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadClear.Location = New System.Drawing.Point(85, 126)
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
        Me.cmdKeyPadNine.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadNine.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadNine.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadNine.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadNine.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadNine.Location = New System.Drawing.Point(85, 0)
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
        Me.cmdKeyPadBack.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadBack.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadBack.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadBack.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadBack.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadBack.Location = New System.Drawing.Point(43, 126)
        Me.cmdKeyPadBack.Name = "cmdKeyPadBack"
        Me.cmdKeyPadBack.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadBack.TabIndex = NUMBERBUTTON_OF_REDEEMPRODUCTNAME
        Me.cmdKeyPadBack.Text = "<<"
        Me.cmdKeyPadBack.UseVisualStyleBackColor = True
        '
        'cmdKeyPadOk
        '
        Me.cmdKeyPadOk.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadOk.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadOk.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadOk.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadOk.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadOk.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadOk.ForeColor = System.Drawing.Color.Navy
        Me.cmdKeyPadOk.Image = CType(resources.GetObject("cmdKeyPadOk.Image"), System.Drawing.Image)
        Me.cmdKeyPadOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdKeyPadOk.Location = New System.Drawing.Point(1, 168)
        Me.cmdKeyPadOk.Name = "cmdKeyPadOk"
        Me.cmdKeyPadOk.Size = New System.Drawing.Size(126, 41)
        Me.cmdKeyPadOk.TabIndex = 2
        Me.cmdKeyPadOk.Text = "Enter"
        Me.cmdKeyPadOk.UseVisualStyleBackColor = True
        '
        'cmdKeyPadTwo
        '
        Me.cmdKeyPadTwo.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadTwo.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadTwo.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadTwo.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadTwo.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadTwo.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadTwo.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadTwo.Location = New System.Drawing.Point(43, 84)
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
        Me.cmdKeyPadZero.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadZero.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadZero.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadZero.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadZero.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadZero.Location = New System.Drawing.Point(1, 126)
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
        Me.cmdKeyPadFour.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadFour.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadFour.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadFour.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadFour.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadFour.Location = New System.Drawing.Point(1, 42)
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
        Me.cmdKeyPadFive.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadFive.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadFive.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadFive.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadFive.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadFive.Location = New System.Drawing.Point(43, 42)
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
        Me.cmdKeyPadThree.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdKeyPadThree.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadThree.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadThree.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadThree.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadThree.Location = New System.Drawing.Point(85, 84)
        Me.cmdKeyPadThree.Name = "cmdKeyPadThree"
        Me.cmdKeyPadThree.Size = New System.Drawing.Size(42, 42)
        Me.cmdKeyPadThree.TabIndex = 3
        Me.cmdKeyPadThree.Text = "3"
        Me.cmdKeyPadThree.UseVisualStyleBackColor = True
        '
        'xcmdSearchMember
        '
        Me.xcmdSearchMember.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSearchMember.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSearchMember.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSearchMember.BtnStyle = MyXPButton.emunType.XPStyle.Silver
        Me.xcmdSearchMember.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSearchMember.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdSearchMember.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSearchMember.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSearchMember.Image = CType(resources.GetObject("xcmdSearchMember.Image"), System.Drawing.Image)
        Me.xcmdSearchMember.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdSearchMember.Location = New System.Drawing.Point(108, 66)
        Me.xcmdSearchMember.Name = "xcmdSearchMember"
        Me.xcmdSearchMember.Size = New System.Drawing.Size(198, 46)
        Me.xcmdSearchMember.TabIndex = 1
        Me.xcmdSearchMember.Text = "ค้นหาสมาชิก"
        Me.xcmdSearchMember.UseVisualStyleBackColor = False
        '
        'lblCurrentRewardPoint
        '
        Me.lblCurrentRewardPoint.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentRewardPoint.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCurrentRewardPoint.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentRewardPoint.Location = New System.Drawing.Point(6, 251)
        Me.lblCurrentRewardPoint.Name = "lblCurrentRewardPoint"
        Me.lblCurrentRewardPoint.Size = New System.Drawing.Size(96, 19)
        Me.lblCurrentRewardPoint.TabIndex = 108
        Me.lblCurrentRewardPoint.Text = "แต้มสะสม :"
        Me.lblCurrentRewardPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCurrentRewardPoint
        '
        Me.txtCurrentRewardPoint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCurrentRewardPoint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCurrentRewardPoint.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCurrentRewardPoint.ForeColor = System.Drawing.Color.Navy
        Me.txtCurrentRewardPoint.Location = New System.Drawing.Point(108, 244)
        Me.txtCurrentRewardPoint.Name = "txtCurrentRewardPoint"
        Me.txtCurrentRewardPoint.Size = New System.Drawing.Size(195, 31)
        Me.txtCurrentRewardPoint.TabIndex = 7
        Me.txtCurrentRewardPoint.Text = "100"
        Me.txtCurrentRewardPoint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMemberExpireDate
        '
        Me.lblMemberExpireDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberExpireDate.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberExpireDate.Location = New System.Drawing.Point(6, 215)
        Me.lblMemberExpireDate.Name = "lblMemberExpireDate"
        Me.lblMemberExpireDate.Size = New System.Drawing.Size(96, 18)
        Me.lblMemberExpireDate.TabIndex = 8
        Me.lblMemberExpireDate.Text = "วันหมดอายุ :"
        Me.lblMemberExpireDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMemberTelephone
        '
        Me.lblMemberTelephone.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberTelephone.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberTelephone.Location = New System.Drawing.Point(6, 182)
        Me.lblMemberTelephone.Name = "lblMemberTelephone"
        Me.lblMemberTelephone.Size = New System.Drawing.Size(96, 18)
        Me.lblMemberTelephone.TabIndex = 8
        Me.lblMemberTelephone.Text = "โทรศัพท์ :"
        Me.lblMemberTelephone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMemberMobile
        '
        Me.lblMemberMobile.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberMobile.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberMobile.Location = New System.Drawing.Point(6, 152)
        Me.lblMemberMobile.Name = "lblMemberMobile"
        Me.lblMemberMobile.Size = New System.Drawing.Size(96, 18)
        Me.lblMemberMobile.TabIndex = 8
        Me.lblMemberMobile.Text = "เบอร์มือถือ :"
        Me.lblMemberMobile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMemberName
        '
        Me.lblMemberName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberName.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberName.Location = New System.Drawing.Point(6, 120)
        Me.lblMemberName.Name = "lblMemberName"
        Me.lblMemberName.Size = New System.Drawing.Size(96, 18)
        Me.lblMemberName.TabIndex = 8
        Me.lblMemberName.Text = "ชื่อนามสกุล :"
        Me.lblMemberName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMemberCode
        '
        Me.lblMemberCode.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberCode.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberCode.Location = New System.Drawing.Point(6, 37)
        Me.lblMemberCode.Name = "lblMemberCode"
        Me.lblMemberCode.Size = New System.Drawing.Size(96, 18)
        Me.lblMemberCode.TabIndex = 8
        Me.lblMemberCode.Text = "รหัสสมาชิก :"
        Me.lblMemberCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMemberCode
        '
        Me.txtMemberCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMemberCode.Location = New System.Drawing.Point(108, 31)
        Me.txtMemberCode.MaxLength = 50
        Me.txtMemberCode.Name = "txtMemberCode"
        Me.txtMemberCode.Size = New System.Drawing.Size(198, 27)
        Me.txtMemberCode.TabIndex = 0
        Me.txtMemberCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlRedeemProduct
        '
        Me.pnlRedeemProduct.BackColor = System.Drawing.Color.Transparent
        Me.pnlRedeemProduct.Controls.Add(Me.cmdNextRedeemProduct)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdRedeemProduct5)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdRedeemProduct4)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdRedeemProduct10)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdRedeemProduct8)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdRedeemProduct3)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdRedeemProduct9)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdRedeemProduct7)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdRedeemProduct2)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdPreviousRedeemProduct)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdRedeemProduct6)
        Me.pnlRedeemProduct.Controls.Add(Me.cmdRedeemProduct1)
        Me.pnlRedeemProduct.Location = New System.Drawing.Point(454, 187)
        Me.pnlRedeemProduct.Name = "pnlRedeemProduct"
        Me.pnlRedeemProduct.Size = New System.Drawing.Size(486, 170)
        Me.pnlRedeemProduct.TabIndex = 3
        '
        'cmdNextRedeemProduct
        '
        Me.cmdNextRedeemProduct.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdNextRedeemProduct.BackColor = System.Drawing.Color.Transparent
        Me.cmdNextRedeemProduct.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdNextRedeemProduct.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdNextRedeemProduct.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdNextRedeemProduct.ButtonColorB = System.Drawing.Color.Red
        Me.cmdNextRedeemProduct.Font = New System.Drawing.Font("Wingdings 3", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdNextRedeemProduct.ForeColor = System.Drawing.Color.Maroon
        Me.cmdNextRedeemProduct.Location = New System.Drawing.Point(363, 111)
        Me.cmdNextRedeemProduct.Name = "cmdNextRedeemProduct"
        Me.cmdNextRedeemProduct.Size = New System.Drawing.Size(120, 54)
        Me.cmdNextRedeemProduct.TabIndex = 11
        Me.cmdNextRedeemProduct.Text = "â"
        Me.cmdNextRedeemProduct.UseVisualStyleBackColor = False
        '
        'cmdRedeemProduct5
        '
        Me.cmdRedeemProduct5.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemProduct5.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemProduct5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdRedeemProduct5.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemProduct5.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemProduct5.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemProduct5.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemProduct5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemProduct5.Location = New System.Drawing.Point(3, 57)
        Me.cmdRedeemProduct5.Name = "cmdRedeemProduct5"
        Me.cmdRedeemProduct5.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemProduct5.TabIndex = 4
        Me.cmdRedeemProduct5.UseVisualStyleBackColor = False
        '
        'cmdRedeemProduct4
        '
        Me.cmdRedeemProduct4.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemProduct4.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemProduct4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdRedeemProduct4.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemProduct4.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemProduct4.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemProduct4.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemProduct4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemProduct4.Location = New System.Drawing.Point(363, 3)
        Me.cmdRedeemProduct4.Name = "cmdRedeemProduct4"
        Me.cmdRedeemProduct4.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemProduct4.TabIndex = 3
        Me.cmdRedeemProduct4.UseVisualStyleBackColor = False
        '
        'cmdRedeemProduct10
        '
        Me.cmdRedeemProduct10.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemProduct10.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemProduct10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdRedeemProduct10.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemProduct10.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemProduct10.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemProduct10.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemProduct10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemProduct10.Location = New System.Drawing.Point(243, 111)
        Me.cmdRedeemProduct10.Name = "cmdRedeemProduct10"
        Me.cmdRedeemProduct10.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemProduct10.TabIndex = 9
        Me.cmdRedeemProduct10.UseVisualStyleBackColor = False
        '
        'cmdRedeemProduct8
        '
        Me.cmdRedeemProduct8.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemProduct8.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemProduct8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdRedeemProduct8.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemProduct8.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemProduct8.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemProduct8.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemProduct8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemProduct8.Location = New System.Drawing.Point(363, 57)
        Me.cmdRedeemProduct8.Name = "cmdRedeemProduct8"
        Me.cmdRedeemProduct8.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemProduct8.TabIndex = 7
        Me.cmdRedeemProduct8.UseVisualStyleBackColor = False
        '
        'cmdRedeemProduct3
        '
        Me.cmdRedeemProduct3.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemProduct3.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemProduct3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdRedeemProduct3.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemProduct3.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemProduct3.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemProduct3.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemProduct3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemProduct3.Location = New System.Drawing.Point(243, 3)
        Me.cmdRedeemProduct3.Name = "cmdRedeemProduct3"
        Me.cmdRedeemProduct3.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemProduct3.TabIndex = 2
        Me.cmdRedeemProduct3.UseVisualStyleBackColor = False
        '
        'cmdRedeemProduct9
        '
        Me.cmdRedeemProduct9.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemProduct9.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemProduct9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdRedeemProduct9.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemProduct9.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemProduct9.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemProduct9.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemProduct9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemProduct9.Location = New System.Drawing.Point(123, 111)
        Me.cmdRedeemProduct9.Name = "cmdRedeemProduct9"
        Me.cmdRedeemProduct9.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemProduct9.TabIndex = 8
        Me.cmdRedeemProduct9.UseVisualStyleBackColor = False
        '
        'cmdRedeemProduct7
        '
        Me.cmdRedeemProduct7.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemProduct7.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemProduct7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdRedeemProduct7.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemProduct7.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemProduct7.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemProduct7.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemProduct7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemProduct7.Location = New System.Drawing.Point(243, 57)
        Me.cmdRedeemProduct7.Name = "cmdRedeemProduct7"
        Me.cmdRedeemProduct7.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemProduct7.TabIndex = 6
        Me.cmdRedeemProduct7.UseVisualStyleBackColor = False
        '
        'cmdRedeemProduct2
        '
        Me.cmdRedeemProduct2.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemProduct2.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemProduct2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdRedeemProduct2.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemProduct2.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemProduct2.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemProduct2.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemProduct2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemProduct2.Location = New System.Drawing.Point(123, 3)
        Me.cmdRedeemProduct2.Name = "cmdRedeemProduct2"
        Me.cmdRedeemProduct2.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemProduct2.TabIndex = 1
        Me.cmdRedeemProduct2.UseVisualStyleBackColor = False
        '
        'cmdPreviousRedeemProduct
        '
        Me.cmdPreviousRedeemProduct.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdPreviousRedeemProduct.BackColor = System.Drawing.Color.Transparent
        Me.cmdPreviousRedeemProduct.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdPreviousRedeemProduct.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdPreviousRedeemProduct.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdPreviousRedeemProduct.ButtonColorB = System.Drawing.Color.Red
        Me.cmdPreviousRedeemProduct.Font = New System.Drawing.Font("Wingdings 3", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdPreviousRedeemProduct.ForeColor = System.Drawing.Color.Maroon
        Me.cmdPreviousRedeemProduct.Location = New System.Drawing.Point(3, 111)
        Me.cmdPreviousRedeemProduct.Name = "cmdPreviousRedeemProduct"
        Me.cmdPreviousRedeemProduct.Size = New System.Drawing.Size(120, 54)
        Me.cmdPreviousRedeemProduct.TabIndex = NUMBERBUTTON_OF_REDEEMPRODUCTNAME
        Me.cmdPreviousRedeemProduct.Text = "á"
        Me.cmdPreviousRedeemProduct.UseVisualStyleBackColor = False
        '
        'cmdRedeemProduct6
        '
        Me.cmdRedeemProduct6.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemProduct6.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemProduct6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdRedeemProduct6.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemProduct6.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemProduct6.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemProduct6.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemProduct6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemProduct6.Location = New System.Drawing.Point(123, 57)
        Me.cmdRedeemProduct6.Name = "cmdRedeemProduct6"
        Me.cmdRedeemProduct6.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemProduct6.TabIndex = 5
        Me.cmdRedeemProduct6.UseVisualStyleBackColor = False
        '
        'cmdRedeemProduct1
        '
        Me.cmdRedeemProduct1.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemProduct1.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemProduct1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdRedeemProduct1.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemProduct1.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemProduct1.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemProduct1.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemProduct1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemProduct1.Location = New System.Drawing.Point(3, 3)
        Me.cmdRedeemProduct1.Name = "cmdRedeemProduct1"
        Me.cmdRedeemProduct1.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemProduct1.TabIndex = 0
        Me.cmdRedeemProduct1.UseVisualStyleBackColor = False
        '
        'pnlRedeemName
        '
        Me.pnlRedeemName.BackColor = System.Drawing.Color.Transparent
        Me.pnlRedeemName.Controls.Add(Me.cmdNextRedeemName)
        Me.pnlRedeemName.Controls.Add(Me.cmdRedeemName5)
        Me.pnlRedeemName.Controls.Add(Me.cmdRedeemName4)
        Me.pnlRedeemName.Controls.Add(Me.cmdRedeemName3)
        Me.pnlRedeemName.Controls.Add(Me.cmdRedeemName6)
        Me.pnlRedeemName.Controls.Add(Me.cmdRedeemName2)
        Me.pnlRedeemName.Controls.Add(Me.cmdPreviousRedeemName)
        Me.pnlRedeemName.Controls.Add(Me.cmdRedeemName1)
        Me.pnlRedeemName.Location = New System.Drawing.Point(454, 70)
        Me.pnlRedeemName.Name = "pnlRedeemName"
        Me.pnlRedeemName.Size = New System.Drawing.Size(486, 117)
        Me.pnlRedeemName.TabIndex = 2
        '
        'cmdNextRedeemName
        '
        Me.cmdNextRedeemName.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdNextRedeemName.BackColor = System.Drawing.Color.Transparent
        Me.cmdNextRedeemName.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdNextRedeemName.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdNextRedeemName.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdNextRedeemName.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdNextRedeemName.Enabled = False
        Me.cmdNextRedeemName.Font = New System.Drawing.Font("Wingdings 3", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdNextRedeemName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdNextRedeemName.Location = New System.Drawing.Point(363, 58)
        Me.cmdNextRedeemName.Name = "cmdNextRedeemName"
        Me.cmdNextRedeemName.Size = New System.Drawing.Size(120, 54)
        Me.cmdNextRedeemName.TabIndex = 7
        Me.cmdNextRedeemName.Text = "â"
        Me.cmdNextRedeemName.UseVisualStyleBackColor = False
        '
        'cmdRedeemName5
        '
        Me.cmdRedeemName5.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemName5.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemName5.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemName5.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemName5.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemName5.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemName5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemName5.Location = New System.Drawing.Point(123, 58)
        Me.cmdRedeemName5.Name = "cmdRedeemName5"
        Me.cmdRedeemName5.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemName5.TabIndex = 4
        Me.cmdRedeemName5.UseVisualStyleBackColor = False
        '
        'cmdRedeemName4
        '
        Me.cmdRedeemName4.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemName4.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemName4.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemName4.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemName4.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemName4.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemName4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemName4.Location = New System.Drawing.Point(363, 4)
        Me.cmdRedeemName4.Name = "cmdRedeemName4"
        Me.cmdRedeemName4.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemName4.TabIndex = 3
        Me.cmdRedeemName4.UseVisualStyleBackColor = False
        '
        'cmdRedeemName3
        '
        Me.cmdRedeemName3.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemName3.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemName3.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemName3.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemName3.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemName3.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemName3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemName3.Location = New System.Drawing.Point(243, 4)
        Me.cmdRedeemName3.Name = "cmdRedeemName3"
        Me.cmdRedeemName3.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemName3.TabIndex = 2
        Me.cmdRedeemName3.UseVisualStyleBackColor = False
        '
        'cmdRedeemName6
        '
        Me.cmdRedeemName6.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemName6.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemName6.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemName6.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemName6.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemName6.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemName6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemName6.Location = New System.Drawing.Point(243, 58)
        Me.cmdRedeemName6.Name = "cmdRedeemName6"
        Me.cmdRedeemName6.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemName6.TabIndex = 5
        Me.cmdRedeemName6.UseVisualStyleBackColor = False
        '
        'cmdRedeemName2
        '
        Me.cmdRedeemName2.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemName2.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemName2.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemName2.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemName2.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemName2.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemName2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemName2.Location = New System.Drawing.Point(123, 4)
        Me.cmdRedeemName2.Name = "cmdRedeemName2"
        Me.cmdRedeemName2.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemName2.TabIndex = 1
        Me.cmdRedeemName2.UseVisualStyleBackColor = False
        '
        'cmdPreviousRedeemName
        '
        Me.cmdPreviousRedeemName.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdPreviousRedeemName.BackColor = System.Drawing.Color.Transparent
        Me.cmdPreviousRedeemName.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdPreviousRedeemName.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdPreviousRedeemName.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdPreviousRedeemName.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdPreviousRedeemName.Font = New System.Drawing.Font("Wingdings 3", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdPreviousRedeemName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdPreviousRedeemName.Location = New System.Drawing.Point(3, 58)
        Me.cmdPreviousRedeemName.Name = "cmdPreviousRedeemName"
        Me.cmdPreviousRedeemName.Size = New System.Drawing.Size(120, 54)
        Me.cmdPreviousRedeemName.TabIndex = 6
        Me.cmdPreviousRedeemName.Text = "á"
        Me.cmdPreviousRedeemName.UseVisualStyleBackColor = False
        '
        'cmdRedeemName1
        '
        Me.cmdRedeemName1.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdRedeemName1.BackColor = System.Drawing.Color.Transparent
        Me.cmdRedeemName1.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdRedeemName1.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.cmdRedeemName1.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdRedeemName1.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdRedeemName1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmdRedeemName1.Location = New System.Drawing.Point(3, 4)
        Me.cmdRedeemName1.Name = "cmdRedeemName1"
        Me.cmdRedeemName1.Size = New System.Drawing.Size(120, 54)
        Me.cmdRedeemName1.TabIndex = 0
        Me.cmdRedeemName1.UseVisualStyleBackColor = False
        '
        'cmlRedeemDetail
        '
        Me.cmlRedeemDetail.Columns.AddRange(New XPTable.Models.Column() {Me.txtRedeemNo, Me.txtColRedeemProduct, Me.txtColRedeemPointPerUnit, Me.txtColRedeemAmount, Me.txtColRedeemTotalPoint, Me.cmdColDeleteRedeem})
        Me.cmlRedeemDetail.HeaderHeight = 30
        '
        'txtRedeemNo
        '
        Me.txtRedeemNo.Editable = False
        Me.txtRedeemNo.Width = 35
        '
        'txtColRedeemProduct
        '
        Me.txtColRedeemProduct.Editable = False
        Me.txtColRedeemProduct.Text = "รายการที่แลก"
        Me.txtColRedeemProduct.Width = 300
        '
        'txtColRedeemPointPerUnit
        '
        Me.txtColRedeemPointPerUnit.Alignment = XPTable.Models.ColumnAlignment.Center
        Me.txtColRedeemPointPerUnit.Editable = False
        Me.txtColRedeemPointPerUnit.Text = "แต้ม/หน่วย"
        Me.txtColRedeemPointPerUnit.Width = 105
        '
        'txtColRedeemAmount
        '
        Me.txtColRedeemAmount.Alignment = XPTable.Models.ColumnAlignment.Right
        Me.txtColRedeemAmount.Editable = False
        Me.txtColRedeemAmount.Text = "จำนวน"
        Me.txtColRedeemAmount.Width = 80
        '
        'txtColRedeemTotalPoint
        '
        Me.txtColRedeemTotalPoint.Alignment = XPTable.Models.ColumnAlignment.Center
        Me.txtColRedeemTotalPoint.Editable = False
        Me.txtColRedeemTotalPoint.Text = "รวมทั้งหมด"
        Me.txtColRedeemTotalPoint.Width = 105
        '
        'cmdColDeleteRedeem
        '
        Me.cmdColDeleteRedeem.Text = "ลบ"
        Me.cmdColDeleteRedeem.Width = 70
        '
        'tmlRedeemDetail
        '
        Me.tmlRedeemDetail.RowHeight = 30
        Cell1.Text = "1."
        Cell2.Text = "ลูกชิ้นปิ้ง (น้ำจิ้มเผ็ดๆ)"
        Cell3.Text = "50"
        Cell4.Text = "2"
        Cell5.Text = "100"
        Cell6.Text = "ลบ"
        Row1.Cells.AddRange(New XPTable.Models.Cell() {Cell1, Cell2, Cell3, Cell4, Cell5, Cell6})
        Me.tmlRedeemDetail.Rows.AddRange(New XPTable.Models.Row() {Row1})
        '
        'xptDisplayRedeemDetail
        '
        Me.xptDisplayRedeemDetail.AlternatingRowColor = System.Drawing.Color.LemonChiffon
        Me.xptDisplayRedeemDetail.ColumnModel = Me.cmlRedeemDetail
        Me.xptDisplayRedeemDetail.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xptDisplayRedeemDetail.ForeColor = System.Drawing.Color.Navy
        Me.xptDisplayRedeemDetail.FullRowSelect = True
        Me.xptDisplayRedeemDetail.GridColor = System.Drawing.Color.Silver
        Me.xptDisplayRedeemDetail.GridLines = XPTable.Models.GridLines.Both
        Me.xptDisplayRedeemDetail.GridLineStyle = XPTable.Models.GridLineStyle.Dash
        Me.xptDisplayRedeemDetail.HeaderFont = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.xptDisplayRedeemDetail.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.xptDisplayRedeemDetail.Location = New System.Drawing.Point(17, 440)
        Me.xptDisplayRedeemDetail.Name = "xptDisplayRedeemDetail"
        Me.xptDisplayRedeemDetail.NoItemsText = ""
        Me.xptDisplayRedeemDetail.Size = New System.Drawing.Size(736, 182)
        Me.xptDisplayRedeemDetail.TabIndex = 7
        Me.xptDisplayRedeemDetail.TableModel = Me.tmlRedeemDetail
        Me.xptDisplayRedeemDetail.Text = "table1"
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
        Me.pnlFooter.Font = CType(New System.Drawing.Font("Arial", 14.0!), System.Drawing.Font)
        Me.pnlFooter.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlFooter.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlFooter.GradientStart = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlFooter.IconVisible = False
        Me.pnlFooter.Location = New System.Drawing.Point(0, 628)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.PanelIcon = Nothing
        Me.pnlFooter.Size = New System.Drawing.Size(949, 39)
        Me.pnlFooter.Style = ExtendedDotNET.Controls.BorderStyle.Office2003
        Me.pnlFooter.TabIndex = 124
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
        'frmRedeemPointTransaction
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(949, 667)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.xptDisplayRedeemDetail)
        Me.Controls.Add(Me.pnlRedeemProduct)
        Me.Controls.Add(Me.xcmdSubmitRedeemPoint)
        Me.Controls.Add(Me.txtTotalRedeemPoint)
        Me.Controls.Add(Me.pnlRedeemName)
        Me.Controls.Add(Me.lblTotalRedeemPoint)
        Me.Controls.Add(Me.lblRedeemNote)
        Me.Controls.Add(Me.grbMemberDetail)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.lbAfterRedeemPoint)
        Me.Controls.Add(Me.txtAfterRedeemPoint)
        Me.Controls.Add(Me.txtRedeemNote)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRedeemPointTransaction"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Redeem Point"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbMemberDetail.ResumeLayout(False)
        Me.grbMemberDetail.PerformLayout()
        Me.pnlKeyPad.ResumeLayout(False)
        Me.pnlRedeemProduct.ResumeLayout(False)
        Me.pnlRedeemName.ResumeLayout(False)
        CType(Me.xptDisplayRedeemDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
