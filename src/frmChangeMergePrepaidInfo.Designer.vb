<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeMergePrepaidInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtChangeToPrepaidCardNo As System.Windows.Forms.TextBox
    Friend WithEvents xcmdSubmit As MyXPButton.MyXPButton
    Friend WithEvents lblChangeToPrepaidCardNo As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtPrepaidTotalAmount As System.Windows.Forms.Label
    Friend WithEvents lblPrepaidTotalAmount As System.Windows.Forms.Label
    Friend WithEvents lblPrepaidCardStatus As System.Windows.Forms.Label
    Friend WithEvents txtChangeToPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblChangeToPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblPrepaidNote As System.Windows.Forms.Label
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents xcmdCancel As MyXPButton.MyXPButton
    Friend WithEvents txtCurrentPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPrepaidCardNo As System.Windows.Forms.Label
    Friend WithEvents txtCurrentPrepaidCardNo As System.Windows.Forms.TextBox
    Friend WithEvents grbCurrentPrepaid As System.Windows.Forms.GroupBox
    Friend WithEvents grbChangeToPrepaid As System.Windows.Forms.GroupBox
    Private WithEvents pnlFooter As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents lblFooter As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtChangeToPrepaidCardNo = New System.Windows.Forms.TextBox
        Me.xcmdSubmit = New MyXPButton.MyXPButton
        Me.lblChangeToPrepaidCardNo = New System.Windows.Forms.Label
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.lblHeader = New System.Windows.Forms.Label
        Me.txtPrepaidTotalAmount = New System.Windows.Forms.Label
        Me.lblPrepaidTotalAmount = New System.Windows.Forms.Label
        Me.lblPrepaidCardStatus = New System.Windows.Forms.Label
        Me.txtChangeToPrepaidAmount = New System.Windows.Forms.Label
        Me.lblChangeToPrepaidAmount = New System.Windows.Forms.Label
        Me.lblPrepaidNote = New System.Windows.Forms.Label
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.xcmdCancel = New MyXPButton.MyXPButton
        Me.txtCurrentPrepaidAmount = New System.Windows.Forms.Label
        Me.lblCurrentPrepaidAmount = New System.Windows.Forms.Label
        Me.lblCurrentPrepaidCardNo = New System.Windows.Forms.Label
        Me.txtCurrentPrepaidCardNo = New System.Windows.Forms.TextBox
        Me.grbCurrentPrepaid = New System.Windows.Forms.GroupBox
        Me.grbChangeToPrepaid = New System.Windows.Forms.GroupBox
        Me.pnlFooter = New ExtendedDotNET.Controls.Panels.Panel
        Me.lblFooter = New System.Windows.Forms.Label
        Me.pnlHeader.SuspendLayout()
        Me.grbCurrentPrepaid.SuspendLayout()
        Me.grbChangeToPrepaid.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtChangeToPrepaidCardNo
        '
        Me.txtChangeToPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtChangeToPrepaidCardNo.Location = New System.Drawing.Point(185, 28)
        Me.txtChangeToPrepaidCardNo.Name = "txtChangeToPrepaidCardNo"
        Me.txtChangeToPrepaidCardNo.Size = New System.Drawing.Size(206, 30)
        Me.txtChangeToPrepaidCardNo.TabIndex = 1
        Me.txtChangeToPrepaidCardNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'xcmdSubmit
        '
        Me.xcmdSubmit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSubmit.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSubmit.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSubmit.BtnStyle = MyXPButton.emunType.XPStyle.DefaultXP
        Me.xcmdSubmit.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSubmit.ButtonColorB = System.Drawing.Color.Silver
        Me.xcmdSubmit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSubmit.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSubmit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdSubmit.Location = New System.Drawing.Point(178, 401)
        Me.xcmdSubmit.Name = "xcmdSubmit"
        Me.xcmdSubmit.Size = New System.Drawing.Size(178, 54)
        Me.xcmdSubmit.TabIndex = 3
        Me.xcmdSubmit.Text = "ตกลง"
        Me.xcmdSubmit.UseVisualStyleBackColor = False
        '
        'lblChangeToPrepaidCardNo
        '
        Me.lblChangeToPrepaidCardNo.AutoSize = True
        Me.lblChangeToPrepaidCardNo.BackColor = System.Drawing.Color.Transparent
        Me.lblChangeToPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblChangeToPrepaidCardNo.ForeColor = System.Drawing.Color.Navy
        Me.lblChangeToPrepaidCardNo.Location = New System.Drawing.Point(17, 34)
        Me.lblChangeToPrepaidCardNo.Name = "lblChangeToPrepaidCardNo"
        Me.lblChangeToPrepaidCardNo.Size = New System.Drawing.Size(85, 19)
        Me.lblChangeToPrepaidCardNo.TabIndex = 111
        Me.lblChangeToPrepaidCardNo.Text = "Card No :"
        Me.lblChangeToPrepaidCardNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.pnlHeader.Size = New System.Drawing.Size(830, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.System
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
        Me.lblHeader.Size = New System.Drawing.Size(299, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "เปลี่ยนบัตรหรือรวมเงิน Prepaid"
        '
        'txtPrepaidTotalAmount
        '
        Me.txtPrepaidTotalAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPrepaidTotalAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrepaidTotalAmount.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPrepaidTotalAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtPrepaidTotalAmount.Location = New System.Drawing.Point(290, 266)
        Me.txtPrepaidTotalAmount.Name = "txtPrepaidTotalAmount"
        Me.txtPrepaidTotalAmount.Size = New System.Drawing.Size(208, 29)
        Me.txtPrepaidTotalAmount.TabIndex = 115
        Me.txtPrepaidTotalAmount.Text = "150.00"
        Me.txtPrepaidTotalAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrepaidTotalAmount
        '
        Me.lblPrepaidTotalAmount.AutoSize = True
        Me.lblPrepaidTotalAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblPrepaidTotalAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidTotalAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidTotalAmount.Location = New System.Drawing.Point(107, 273)
        Me.lblPrepaidTotalAmount.Name = "lblPrepaidTotalAmount"
        Me.lblPrepaidTotalAmount.Size = New System.Drawing.Size(148, 19)
        Me.lblPrepaidTotalAmount.TabIndex = 114
        Me.lblPrepaidTotalAmount.Text = "จำนวนหลังเปลี่ยน :"
        Me.lblPrepaidTotalAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrepaidCardStatus
        '
        Me.lblPrepaidCardStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPrepaidCardStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrepaidCardStatus.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidCardStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPrepaidCardStatus.Location = New System.Drawing.Point(21, 128)
        Me.lblPrepaidCardStatus.Name = "lblPrepaidCardStatus"
        Me.lblPrepaidCardStatus.Size = New System.Drawing.Size(372, 29)
        Me.lblPrepaidCardStatus.TabIndex = 116
        Me.lblPrepaidCardStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtChangeToPrepaidAmount
        '
        Me.txtChangeToPrepaidAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtChangeToPrepaidAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtChangeToPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtChangeToPrepaidAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtChangeToPrepaidAmount.Location = New System.Drawing.Point(185, 86)
        Me.txtChangeToPrepaidAmount.Name = "txtChangeToPrepaidAmount"
        Me.txtChangeToPrepaidAmount.Size = New System.Drawing.Size(208, 29)
        Me.txtChangeToPrepaidAmount.TabIndex = 120
        Me.txtChangeToPrepaidAmount.Text = "150.00"
        Me.txtChangeToPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblChangeToPrepaidAmount
        '
        Me.lblChangeToPrepaidAmount.AutoSize = True
        Me.lblChangeToPrepaidAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblChangeToPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblChangeToPrepaidAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblChangeToPrepaidAmount.Location = New System.Drawing.Point(17, 91)
        Me.lblChangeToPrepaidAmount.Name = "lblChangeToPrepaidAmount"
        Me.lblChangeToPrepaidAmount.Size = New System.Drawing.Size(148, 19)
        Me.lblChangeToPrepaidAmount.TabIndex = 119
        Me.lblChangeToPrepaidAmount.Text = "จำนวนเงินปัจจุบัน :"
        Me.lblChangeToPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrepaidNote
        '
        Me.lblPrepaidNote.AutoSize = True
        Me.lblPrepaidNote.BackColor = System.Drawing.Color.Transparent
        Me.lblPrepaidNote.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidNote.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidNote.Location = New System.Drawing.Point(107, 308)
        Me.lblPrepaidNote.Name = "lblPrepaidNote"
        Me.lblPrepaidNote.Size = New System.Drawing.Size(89, 19)
        Me.lblPrepaidNote.TabIndex = 128
        Me.lblPrepaidNote.Text = "หมายเหตุ :"
        Me.lblPrepaidNote.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNote
        '
        Me.txtNote.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtNote.Location = New System.Drawing.Point(290, 308)
        Me.txtNote.MaxLength = 200
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(376, 77)
        Me.txtNote.TabIndex = 126
        '
        'xcmdCancel
        '
        Me.xcmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.xcmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.DefaultXP
        Me.xcmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdCancel.ButtonColorB = System.Drawing.Color.Silver
        Me.xcmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdCancel.ForeColor = System.Drawing.Color.Navy
        Me.xcmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdCancel.Location = New System.Drawing.Point(479, 401)
        Me.xcmdCancel.Name = "xcmdCancel"
        Me.xcmdCancel.Size = New System.Drawing.Size(178, 54)
        Me.xcmdCancel.TabIndex = 127
        Me.xcmdCancel.Text = "ยกเลิก"
        Me.xcmdCancel.UseVisualStyleBackColor = False
        '
        'txtCurrentPrepaidAmount
        '
        Me.txtCurrentPrepaidAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCurrentPrepaidAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCurrentPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCurrentPrepaidAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtCurrentPrepaidAmount.Location = New System.Drawing.Point(172, 86)
        Me.txtCurrentPrepaidAmount.Name = "txtCurrentPrepaidAmount"
        Me.txtCurrentPrepaidAmount.Size = New System.Drawing.Size(206, 29)
        Me.txtCurrentPrepaidAmount.TabIndex = 132
        Me.txtCurrentPrepaidAmount.Text = "150.00"
        Me.txtCurrentPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCurrentPrepaidAmount
        '
        Me.lblCurrentPrepaidAmount.AutoSize = True
        Me.lblCurrentPrepaidAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCurrentPrepaidAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentPrepaidAmount.Location = New System.Drawing.Point(3, 91)
        Me.lblCurrentPrepaidAmount.Name = "lblCurrentPrepaidAmount"
        Me.lblCurrentPrepaidAmount.Size = New System.Drawing.Size(148, 19)
        Me.lblCurrentPrepaidAmount.TabIndex = 131
        Me.lblCurrentPrepaidAmount.Text = "จำนวนเงินปัจจุบัน :"
        Me.lblCurrentPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCurrentPrepaidCardNo
        '
        Me.lblCurrentPrepaidCardNo.AutoSize = True
        Me.lblCurrentPrepaidCardNo.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCurrentPrepaidCardNo.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentPrepaidCardNo.Location = New System.Drawing.Point(6, 34)
        Me.lblCurrentPrepaidCardNo.Name = "lblCurrentPrepaidCardNo"
        Me.lblCurrentPrepaidCardNo.Size = New System.Drawing.Size(85, 19)
        Me.lblCurrentPrepaidCardNo.TabIndex = 130
        Me.lblCurrentPrepaidCardNo.Text = "Card No :"
        Me.lblCurrentPrepaidCardNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCurrentPrepaidCardNo
        '
        Me.txtCurrentPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.txtCurrentPrepaidCardNo.Location = New System.Drawing.Point(172, 28)
        Me.txtCurrentPrepaidCardNo.Name = "txtCurrentPrepaidCardNo"
        Me.txtCurrentPrepaidCardNo.ReadOnly = True
        Me.txtCurrentPrepaidCardNo.Size = New System.Drawing.Size(206, 30)
        Me.txtCurrentPrepaidCardNo.TabIndex = 129
        Me.txtCurrentPrepaidCardNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grbCurrentPrepaid
        '
        Me.grbCurrentPrepaid.Controls.Add(Me.txtCurrentPrepaidCardNo)
        Me.grbCurrentPrepaid.Controls.Add(Me.txtCurrentPrepaidAmount)
        Me.grbCurrentPrepaid.Controls.Add(Me.lblCurrentPrepaidCardNo)
        Me.grbCurrentPrepaid.Controls.Add(Me.lblCurrentPrepaidAmount)
        Me.grbCurrentPrepaid.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.grbCurrentPrepaid.ForeColor = System.Drawing.Color.Navy
        Me.grbCurrentPrepaid.Location = New System.Drawing.Point(12, 78)
        Me.grbCurrentPrepaid.Name = "grbCurrentPrepaid"
        Me.grbCurrentPrepaid.Size = New System.Drawing.Size(389, 177)
        Me.grbCurrentPrepaid.TabIndex = 133
        Me.grbCurrentPrepaid.TabStop = False
        Me.grbCurrentPrepaid.Text = "Prepaid ปัจจุบัน"
        '
        'grbChangeToPrepaid
        '
        Me.grbChangeToPrepaid.Controls.Add(Me.lblChangeToPrepaidCardNo)
        Me.grbChangeToPrepaid.Controls.Add(Me.txtChangeToPrepaidCardNo)
        Me.grbChangeToPrepaid.Controls.Add(Me.lblPrepaidCardStatus)
        Me.grbChangeToPrepaid.Controls.Add(Me.lblChangeToPrepaidAmount)
        Me.grbChangeToPrepaid.Controls.Add(Me.txtChangeToPrepaidAmount)
        Me.grbChangeToPrepaid.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.grbChangeToPrepaid.ForeColor = System.Drawing.Color.Navy
        Me.grbChangeToPrepaid.Location = New System.Drawing.Point(407, 78)
        Me.grbChangeToPrepaid.Name = "grbChangeToPrepaid"
        Me.grbChangeToPrepaid.Size = New System.Drawing.Size(413, 177)
        Me.grbChangeToPrepaid.TabIndex = 134
        Me.grbChangeToPrepaid.TabStop = False
        Me.grbChangeToPrepaid.Text = "Prepaid ที่จะย้ายไปยัง"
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
        Me.pnlFooter.Location = New System.Drawing.Point(0, 468)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.PanelIcon = Nothing
        Me.pnlFooter.Size = New System.Drawing.Size(830, 39)
        Me.pnlFooter.Style = ExtendedDotNET.Controls.BorderStyle.System
        Me.pnlFooter.TabIndex = 135
        Me.pnlFooter.TextAntialias = True
        '
        'lblFooter
        '
        Me.lblFooter.BackColor = System.Drawing.Color.Transparent
        Me.lblFooter.Font = New System.Drawing.Font("Browallia New", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblFooter.ForeColor = System.Drawing.Color.Red
        Me.lblFooter.Location = New System.Drawing.Point(14, 3)
        Me.lblFooter.Name = "lblFooter"
        Me.lblFooter.Size = New System.Drawing.Size(804, 36)
        Me.lblFooter.TabIndex = 3
        Me.lblFooter.Text = "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ !!"
        Me.lblFooter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmChangeMergePrepaidInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(830, 507)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.grbChangeToPrepaid)
        Me.Controls.Add(Me.grbCurrentPrepaid)
        Me.Controls.Add(Me.lblPrepaidNote)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.xcmdCancel)
        Me.Controls.Add(Me.txtPrepaidTotalAmount)
        Me.Controls.Add(Me.lblPrepaidTotalAmount)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.xcmdSubmit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangeMergePrepaidInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "เปลี่ยนบัตรหรือรวมเงิน Prepaid"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.grbCurrentPrepaid.ResumeLayout(False)
        Me.grbCurrentPrepaid.PerformLayout()
        Me.grbChangeToPrepaid.ResumeLayout(False)
        Me.grbChangeToPrepaid.PerformLayout()
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
