<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdjustPrepaidAmount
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
        Me.txtPrepaidCardNo = New System.Windows.Forms.TextBox
        Me.xcmdSubmit = New MyXPButton.MyXPButton
        Me.lblTopupAmount = New System.Windows.Forms.Label
        Me.lblPrepaidCardNo = New System.Windows.Forms.Label
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.lblHeader = New System.Windows.Forms.Label
        Me.txtPrepaidTotalAmount = New System.Windows.Forms.Label
        Me.lblPrepaidTotalAmount = New System.Windows.Forms.Label
        Me.txtCurrentPrepaidAmount = New System.Windows.Forms.Label
        Me.lblCurrentPrepaidAmount = New System.Windows.Forms.Label
        Me.lblCardExpireDate = New System.Windows.Forms.Label
        Me.cboCardExpireDate = New System.Windows.Forms.ComboBox
        Me.mcdExpireDate = New System.Windows.Forms.MonthCalendar
        Me.xcmdCancel = New MyXPButton.MyXPButton
        Me.optAddAmount = New System.Windows.Forms.RadioButton
        Me.optAdjustToAmount = New System.Windows.Forms.RadioButton
        Me.optReduceAmount = New System.Windows.Forms.RadioButton
        Me.txtAdjustAmount = New System.Windows.Forms.TextBox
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
        Me.grbEditAmountFunction = New System.Windows.Forms.GroupBox
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.lblPrepaidNote = New System.Windows.Forms.Label
        Me.pnlHeader.SuspendLayout()
        Me.pnlKeyPad.SuspendLayout()
        Me.grbEditAmountFunction.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPrepaidCardNo
        '
        Me.txtPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPrepaidCardNo.Location = New System.Drawing.Point(212, 84)
        Me.txtPrepaidCardNo.Name = "txtPrepaidCardNo"
        Me.txtPrepaidCardNo.ReadOnly = True
        Me.txtPrepaidCardNo.Size = New System.Drawing.Size(206, 30)
        Me.txtPrepaidCardNo.TabIndex = 0
        Me.txtPrepaidCardNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'xcmdSubmit
        '
        Me.xcmdSubmit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSubmit.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSubmit.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSubmit.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.xcmdSubmit.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSubmit.ButtonColorB = System.Drawing.Color.Silver
        Me.xcmdSubmit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSubmit.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSubmit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdSubmit.Location = New System.Drawing.Point(80, 505)
        Me.xcmdSubmit.Name = "xcmdSubmit"
        Me.xcmdSubmit.Size = New System.Drawing.Size(178, 54)
        Me.xcmdSubmit.TabIndex = 6
        Me.xcmdSubmit.Text = "ตกลง"
        Me.xcmdSubmit.UseVisualStyleBackColor = False
        '
        'lblTopupAmount
        '
        Me.lblTopupAmount.AutoSize = True
        Me.lblTopupAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTopupAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblTopupAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblTopupAmount.Location = New System.Drawing.Point(34, 287)
        Me.lblTopupAmount.Name = "lblTopupAmount"
        Me.lblTopupAmount.Size = New System.Drawing.Size(95, 19)
        Me.lblTopupAmount.TabIndex = 105
        Me.lblTopupAmount.Text = "จำนวนเงิน :"
        Me.lblTopupAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrepaidCardNo
        '
        Me.lblPrepaidCardNo.AutoSize = True
        Me.lblPrepaidCardNo.BackColor = System.Drawing.Color.Transparent
        Me.lblPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidCardNo.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidCardNo.Location = New System.Drawing.Point(34, 86)
        Me.lblPrepaidCardNo.Name = "lblPrepaidCardNo"
        Me.lblPrepaidCardNo.Size = New System.Drawing.Size(85, 19)
        Me.lblPrepaidCardNo.TabIndex = 111
        Me.lblPrepaidCardNo.Text = "Card No :"
        Me.lblPrepaidCardNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.pnlHeader.Size = New System.Drawing.Size(614, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Office2003
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.TextAntialias = True
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(22, 20)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(261, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "ปรับปรุงจำนวนเงิน Prepaid"
        '
        'txtPrepaidTotalAmount
        '
        Me.txtPrepaidTotalAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPrepaidTotalAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrepaidTotalAmount.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPrepaidTotalAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtPrepaidTotalAmount.Location = New System.Drawing.Point(216, 333)
        Me.txtPrepaidTotalAmount.Name = "txtPrepaidTotalAmount"
        Me.txtPrepaidTotalAmount.Size = New System.Drawing.Size(206, 29)
        Me.txtPrepaidTotalAmount.TabIndex = 3
        Me.txtPrepaidTotalAmount.Text = "150.00"
        Me.txtPrepaidTotalAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrepaidTotalAmount
        '
        Me.lblPrepaidTotalAmount.AutoSize = True
        Me.lblPrepaidTotalAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblPrepaidTotalAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidTotalAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidTotalAmount.Location = New System.Drawing.Point(34, 340)
        Me.lblPrepaidTotalAmount.Name = "lblPrepaidTotalAmount"
        Me.lblPrepaidTotalAmount.Size = New System.Drawing.Size(140, 19)
        Me.lblPrepaidTotalAmount.TabIndex = 114
        Me.lblPrepaidTotalAmount.Text = "จำนวนหลังแก้ไข :"
        Me.lblPrepaidTotalAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCurrentPrepaidAmount
        '
        Me.txtCurrentPrepaidAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCurrentPrepaidAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCurrentPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCurrentPrepaidAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtCurrentPrepaidAmount.Location = New System.Drawing.Point(212, 128)
        Me.txtCurrentPrepaidAmount.Name = "txtCurrentPrepaidAmount"
        Me.txtCurrentPrepaidAmount.Size = New System.Drawing.Size(206, 29)
        Me.txtCurrentPrepaidAmount.TabIndex = 120
        Me.txtCurrentPrepaidAmount.Text = "150.00"
        Me.txtCurrentPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCurrentPrepaidAmount
        '
        Me.lblCurrentPrepaidAmount.AutoSize = True
        Me.lblCurrentPrepaidAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCurrentPrepaidAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentPrepaidAmount.Location = New System.Drawing.Point(34, 135)
        Me.lblCurrentPrepaidAmount.Name = "lblCurrentPrepaidAmount"
        Me.lblCurrentPrepaidAmount.Size = New System.Drawing.Size(148, 19)
        Me.lblCurrentPrepaidAmount.TabIndex = 119
        Me.lblCurrentPrepaidAmount.Text = "จำนวนเงินปัจจุบัน :"
        Me.lblCurrentPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCardExpireDate
        '
        Me.lblCardExpireDate.AutoSize = True
        Me.lblCardExpireDate.BackColor = System.Drawing.Color.Transparent
        Me.lblCardExpireDate.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCardExpireDate.ForeColor = System.Drawing.Color.Navy
        Me.lblCardExpireDate.Location = New System.Drawing.Point(34, 379)
        Me.lblCardExpireDate.Name = "lblCardExpireDate"
        Me.lblCardExpireDate.Size = New System.Drawing.Size(103, 19)
        Me.lblCardExpireDate.TabIndex = 122
        Me.lblCardExpireDate.Text = "วันหมดอายุ :"
        Me.lblCardExpireDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCardExpireDate
        '
        Me.cboCardExpireDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCardExpireDate.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.cboCardExpireDate.FormattingEnabled = True
        Me.cboCardExpireDate.Location = New System.Drawing.Point(218, 375)
        Me.cboCardExpireDate.Name = "cboCardExpireDate"
        Me.cboCardExpireDate.Size = New System.Drawing.Size(206, 27)
        Me.cboCardExpireDate.TabIndex = 4
        '
        'mcdExpireDate
        '
        Me.mcdExpireDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.mcdExpireDate.Location = New System.Drawing.Point(228, 116)
        Me.mcdExpireDate.Name = "mcdExpireDate"
        Me.mcdExpireDate.TabIndex = 123
        Me.mcdExpireDate.Visible = False
        '
        'xcmdCancel
        '
        Me.xcmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.xcmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.xcmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdCancel.ButtonColorB = System.Drawing.Color.Silver
        Me.xcmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdCancel.ForeColor = System.Drawing.Color.Navy
        Me.xcmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdCancel.Location = New System.Drawing.Point(357, 505)
        Me.xcmdCancel.Name = "xcmdCancel"
        Me.xcmdCancel.Size = New System.Drawing.Size(178, 54)
        Me.xcmdCancel.TabIndex = 7
        Me.xcmdCancel.Text = "ยกเลิก"
        Me.xcmdCancel.UseVisualStyleBackColor = False
        '
        'optAddAmount
        '
        Me.optAddAmount.AutoSize = True
        Me.optAddAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.optAddAmount.ForeColor = System.Drawing.Color.Navy
        Me.optAddAmount.Location = New System.Drawing.Point(10, 19)
        Me.optAddAmount.Name = "optAddAmount"
        Me.optAddAmount.Size = New System.Drawing.Size(81, 23)
        Me.optAddAmount.TabIndex = 0
        Me.optAddAmount.TabStop = True
        Me.optAddAmount.Text = "เพิ่มเงิน"
        Me.optAddAmount.UseVisualStyleBackColor = True
        '
        'optAdjustToAmount
        '
        Me.optAdjustToAmount.AutoSize = True
        Me.optAdjustToAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.optAdjustToAmount.ForeColor = System.Drawing.Color.Navy
        Me.optAdjustToAmount.Location = New System.Drawing.Point(10, 58)
        Me.optAdjustToAmount.Name = "optAdjustToAmount"
        Me.optAdjustToAmount.Size = New System.Drawing.Size(132, 23)
        Me.optAdjustToAmount.TabIndex = 2
        Me.optAdjustToAmount.TabStop = True
        Me.optAdjustToAmount.Text = "ปรับจำนวนเงิน"
        Me.optAdjustToAmount.UseVisualStyleBackColor = True
        '
        'optReduceAmount
        '
        Me.optReduceAmount.AutoSize = True
        Me.optReduceAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.optReduceAmount.ForeColor = System.Drawing.Color.Navy
        Me.optReduceAmount.Location = New System.Drawing.Point(189, 19)
        Me.optReduceAmount.Name = "optReduceAmount"
        Me.optReduceAmount.Size = New System.Drawing.Size(74, 23)
        Me.optReduceAmount.TabIndex = 1
        Me.optReduceAmount.TabStop = True
        Me.optReduceAmount.Text = "คืนเงิน"
        Me.optReduceAmount.UseVisualStyleBackColor = True
        '
        'txtAdjustAmount
        '
        Me.txtAdjustAmount.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdjustAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtAdjustAmount.Location = New System.Drawing.Point(216, 276)
        Me.txtAdjustAmount.Name = "txtAdjustAmount"
        Me.txtAdjustAmount.Size = New System.Drawing.Size(206, 36)
        Me.txtAdjustAmount.TabIndex = 2
        Me.txtAdjustAmount.Text = "123"
        Me.txtAdjustAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadTwo)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadZero)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadFour)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadFive)
        Me.pnlKeyPad.Controls.Add(Me.cmdKeyPadThree)
        Me.pnlKeyPad.Location = New System.Drawing.Point(430, 186)
        Me.pnlKeyPad.Name = "pnlKeyPad"
        Me.pnlKeyPad.Size = New System.Drawing.Size(171, 221)
        Me.pnlKeyPad.TabIndex = 8
        '
        'cmdKeyPadSeven
        '
        Me.cmdKeyPadSeven.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadSeven.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadSeven.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadSeven.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadSeven.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.cmdKeyPadSix.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadSix.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadSix.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.cmdKeyPadEight.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadEight.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadEight.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.cmdKeyPadOne.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadOne.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadOne.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.cmdKeyPadClear.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadClear.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadClear.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.cmdKeyPadNine.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadNine.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadNine.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.cmdKeyPadBack.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadBack.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadBack.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadBack.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadBack.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadBack.Location = New System.Drawing.Point(59, 158)
        Me.cmdKeyPadBack.Name = "cmdKeyPadBack"
        Me.cmdKeyPadBack.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadBack.TabIndex = 10
        Me.cmdKeyPadBack.Text = "<<"
        Me.cmdKeyPadBack.UseVisualStyleBackColor = True
        '
        'cmdKeyPadTwo
        '
        Me.cmdKeyPadTwo.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdKeyPadTwo.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdKeyPadTwo.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadTwo.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadTwo.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.cmdKeyPadZero.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadZero.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadZero.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.cmdKeyPadFour.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadFour.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadFour.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.cmdKeyPadFive.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadFive.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadFive.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.cmdKeyPadThree.BtnStyle = MyXPButton.emunType.XPStyle.Style2003
        Me.cmdKeyPadThree.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdKeyPadThree.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdKeyPadThree.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyPadThree.ForeColor = System.Drawing.Color.Black
        Me.cmdKeyPadThree.Location = New System.Drawing.Point(110, 107)
        Me.cmdKeyPadThree.Name = "cmdKeyPadThree"
        Me.cmdKeyPadThree.Size = New System.Drawing.Size(52, 52)
        Me.cmdKeyPadThree.TabIndex = 3
        Me.cmdKeyPadThree.Text = "3"
        Me.cmdKeyPadThree.UseVisualStyleBackColor = True
        '
        'grbEditAmountFunction
        '
        Me.grbEditAmountFunction.Controls.Add(Me.optAddAmount)
        Me.grbEditAmountFunction.Controls.Add(Me.optAdjustToAmount)
        Me.grbEditAmountFunction.Controls.Add(Me.optReduceAmount)
        Me.grbEditAmountFunction.Location = New System.Drawing.Point(27, 170)
        Me.grbEditAmountFunction.Name = "grbEditAmountFunction"
        Me.grbEditAmountFunction.Size = New System.Drawing.Size(391, 94)
        Me.grbEditAmountFunction.TabIndex = 1
        Me.grbEditAmountFunction.TabStop = False
        '
        'txtNote
        '
        Me.txtNote.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtNote.Location = New System.Drawing.Point(216, 414)
        Me.txtNote.MaxLength = 200
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(376, 77)
        Me.txtNote.TabIndex = 5
        '
        'lblPrepaidNote
        '
        Me.lblPrepaidNote.AutoSize = True
        Me.lblPrepaidNote.BackColor = System.Drawing.Color.Transparent
        Me.lblPrepaidNote.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidNote.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidNote.Location = New System.Drawing.Point(34, 417)
        Me.lblPrepaidNote.Name = "lblPrepaidNote"
        Me.lblPrepaidNote.Size = New System.Drawing.Size(89, 19)
        Me.lblPrepaidNote.TabIndex = 125
        Me.lblPrepaidNote.Text = "หมายเหตุ :"
        Me.lblPrepaidNote.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmAdjustPrepaidAmount
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(614, 573)
        Me.Controls.Add(Me.lblPrepaidNote)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.grbEditAmountFunction)
        Me.Controls.Add(Me.pnlKeyPad)
        Me.Controls.Add(Me.txtAdjustAmount)
        Me.Controls.Add(Me.xcmdCancel)
        Me.Controls.Add(Me.lblCardExpireDate)
        Me.Controls.Add(Me.txtCurrentPrepaidAmount)
        Me.Controls.Add(Me.lblCurrentPrepaidAmount)
        Me.Controls.Add(Me.txtPrepaidTotalAmount)
        Me.Controls.Add(Me.lblPrepaidTotalAmount)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.lblPrepaidCardNo)
        Me.Controls.Add(Me.xcmdSubmit)
        Me.Controls.Add(Me.lblTopupAmount)
        Me.Controls.Add(Me.txtPrepaidCardNo)
        Me.Controls.Add(Me.cboCardExpireDate)
        Me.Controls.Add(Me.mcdExpireDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdjustPrepaidAmount"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ปรับปรุงจำนวนเงิน Prepaid"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.pnlKeyPad.ResumeLayout(False)
        Me.grbEditAmountFunction.ResumeLayout(False)
        Me.grbEditAmountFunction.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPrepaidCardNo As System.Windows.Forms.TextBox
    Friend WithEvents xcmdSubmit As MyXPButton.MyXPButton
    Friend WithEvents lblTopupAmount As System.Windows.Forms.Label
    Friend WithEvents lblPrepaidCardNo As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtPrepaidTotalAmount As System.Windows.Forms.Label
    Friend WithEvents lblPrepaidTotalAmount As System.Windows.Forms.Label
    Friend WithEvents txtCurrentPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblCardExpireDate As System.Windows.Forms.Label
    Friend WithEvents cboCardExpireDate As System.Windows.Forms.ComboBox
    Friend WithEvents mcdExpireDate As System.Windows.Forms.MonthCalendar
    Friend WithEvents xcmdCancel As MyXPButton.MyXPButton
    Friend WithEvents optAddAmount As System.Windows.Forms.RadioButton
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents lblPrepaidNote As System.Windows.Forms.Label
    Friend WithEvents optAdjustToAmount As System.Windows.Forms.RadioButton
    Friend WithEvents optReduceAmount As System.Windows.Forms.RadioButton
    Friend WithEvents txtAdjustAmount As System.Windows.Forms.TextBox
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
    Friend WithEvents grbEditAmountFunction As System.Windows.Forms.GroupBox
End Class
