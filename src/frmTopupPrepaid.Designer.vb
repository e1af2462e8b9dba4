Partial Class frmTopupPrepaid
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
        Me.txtPrepaidCardNo = New System.Windows.Forms.TextBox()
        Me.xcmdSubmitTopupPrepaid = New MyXPButton.MyXPButton()
        Me.txtTopupAmount = New System.Windows.Forms.Label()
        Me.lblTopupAmount = New System.Windows.Forms.Label()
        Me.lblPrepaidCardNo = New System.Windows.Forms.Label()
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel()
        Me.cmdCancel = New MyXPButton.MyXPButton()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.txtPrepaidTotalAmount = New System.Windows.Forms.Label()
        Me.lblPrepaidTotalAmount = New System.Windows.Forms.Label()
        Me.lblPrepaidCardStatus = New System.Windows.Forms.Label()
        Me.txtCurrentPrepaidAmount = New System.Windows.Forms.Label()
        Me.lblCurrentPrepaidAmount = New System.Windows.Forms.Label()
        Me.lblCardExpireDate = New System.Windows.Forms.Label()
        Me.cboCardExpireDate = New System.Windows.Forms.ComboBox()
        Me.mcdExpireDate = New System.Windows.Forms.MonthCalendar()
        Me.pnlFooter = New ExtendedDotNET.Controls.Panels.Panel()
        Me.lblFooter = New System.Windows.Forms.Label()
        Me.pnlHeader.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPrepaidCardNo
        '
        Me.txtPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPrepaidCardNo.Location = New System.Drawing.Point(268, 90)
        Me.txtPrepaidCardNo.Name = "txtPrepaidCardNo"
        Me.txtPrepaidCardNo.Size = New System.Drawing.Size(206, 30)
        Me.txtPrepaidCardNo.TabIndex = 1
        '
        'xcmdSubmitTopupPrepaid
        '
        Me.xcmdSubmitTopupPrepaid.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdSubmitTopupPrepaid.BackColor = System.Drawing.Color.Transparent
        Me.xcmdSubmitTopupPrepaid.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdSubmitTopupPrepaid.BtnStyle = MyXPButton.emunType.XPStyle.Flat
        Me.xcmdSubmitTopupPrepaid.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdSubmitTopupPrepaid.ButtonColorB = System.Drawing.Color.Silver
        Me.xcmdSubmitTopupPrepaid.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdSubmitTopupPrepaid.ForeColor = System.Drawing.Color.Navy
        Me.xcmdSubmitTopupPrepaid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xcmdSubmitTopupPrepaid.Location = New System.Drawing.Point(162, 374)
        Me.xcmdSubmitTopupPrepaid.Name = "xcmdSubmitTopupPrepaid"
        Me.xcmdSubmitTopupPrepaid.Size = New System.Drawing.Size(231, 61)
        Me.xcmdSubmitTopupPrepaid.TabIndex = 3
        Me.xcmdSubmitTopupPrepaid.Text = "เติมเงิน"
        Me.xcmdSubmitTopupPrepaid.UseVisualStyleBackColor = False
        '
        'txtTopupAmount
        '
        Me.txtTopupAmount.BackColor = System.Drawing.Color.AliceBlue
        Me.txtTopupAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTopupAmount.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtTopupAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtTopupAmount.Location = New System.Drawing.Point(266, 218)
        Me.txtTopupAmount.Name = "txtTopupAmount"
        Me.txtTopupAmount.Size = New System.Drawing.Size(208, 38)
        Me.txtTopupAmount.TabIndex = 108
        Me.txtTopupAmount.Text = "1,000,150.00"
        Me.txtTopupAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTopupAmount
        '
        Me.lblTopupAmount.AutoSize = True
        Me.lblTopupAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTopupAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblTopupAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblTopupAmount.Location = New System.Drawing.Point(80, 232)
        Me.lblTopupAmount.Name = "lblTopupAmount"
        Me.lblTopupAmount.Size = New System.Drawing.Size(134, 19)
        Me.lblTopupAmount.TabIndex = 105
        Me.lblTopupAmount.Text = "จำนวนเงินที่เติม :"
        Me.lblTopupAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrepaidCardNo
        '
        Me.lblPrepaidCardNo.AutoSize = True
        Me.lblPrepaidCardNo.BackColor = System.Drawing.Color.Transparent
        Me.lblPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidCardNo.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidCardNo.Location = New System.Drawing.Point(80, 96)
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
        Me.pnlHeader.Controls.Add(Me.cmdCancel)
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
        Me.pnlHeader.Size = New System.Drawing.Size(554, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.System
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.TextAntialias = True
        '
        'cmdCancel
        '
        Me.cmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.Gel
        Me.cmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdCancel.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.Maroon
        Me.cmdCancel.Location = New System.Drawing.Point(407, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(122, 50)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Close"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(22, 20)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(159, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "เติมเงิน Prepaid"
        '
        'txtPrepaidTotalAmount
        '
        Me.txtPrepaidTotalAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPrepaidTotalAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrepaidTotalAmount.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtPrepaidTotalAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPrepaidTotalAmount.Location = New System.Drawing.Point(266, 272)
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
        Me.lblPrepaidTotalAmount.Location = New System.Drawing.Point(80, 279)
        Me.lblPrepaidTotalAmount.Name = "lblPrepaidTotalAmount"
        Me.lblPrepaidTotalAmount.Size = New System.Drawing.Size(127, 19)
        Me.lblPrepaidTotalAmount.TabIndex = 114
        Me.lblPrepaidTotalAmount.Text = "จำนวนหลังเติม :"
        Me.lblPrepaidTotalAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrepaidCardStatus
        '
        Me.lblPrepaidCardStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPrepaidCardStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrepaidCardStatus.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidCardStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPrepaidCardStatus.Location = New System.Drawing.Point(84, 134)
        Me.lblPrepaidCardStatus.Name = "lblPrepaidCardStatus"
        Me.lblPrepaidCardStatus.Size = New System.Drawing.Size(194, 29)
        Me.lblPrepaidCardStatus.TabIndex = 116
        Me.lblPrepaidCardStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtCurrentPrepaidAmount
        '
        Me.txtCurrentPrepaidAmount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCurrentPrepaidAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCurrentPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCurrentPrepaidAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCurrentPrepaidAmount.Location = New System.Drawing.Point(266, 173)
        Me.txtCurrentPrepaidAmount.Name = "txtCurrentPrepaidAmount"
        Me.txtCurrentPrepaidAmount.Size = New System.Drawing.Size(208, 29)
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
        Me.lblCurrentPrepaidAmount.Location = New System.Drawing.Point(80, 180)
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
        Me.lblCardExpireDate.Location = New System.Drawing.Point(80, 332)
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
        Me.cboCardExpireDate.Location = New System.Drawing.Point(268, 328)
        Me.cboCardExpireDate.Name = "cboCardExpireDate"
        Me.cboCardExpireDate.Size = New System.Drawing.Size(206, 27)
        Me.cboCardExpireDate.TabIndex = 2
        '
        'mcdExpireDate
        '
        Me.mcdExpireDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.mcdExpireDate.Location = New System.Drawing.Point(280, 193)
        Me.mcdExpireDate.Name = "mcdExpireDate"
        Me.mcdExpireDate.TabIndex = 123
        Me.mcdExpireDate.Visible = False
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
        Me.pnlFooter.Location = New System.Drawing.Point(0, 450)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.PanelIcon = Nothing
        Me.pnlFooter.Size = New System.Drawing.Size(554, 47)
        Me.pnlFooter.Style = ExtendedDotNET.Controls.BorderStyle.System
        Me.pnlFooter.TabIndex = 124
        Me.pnlFooter.TextAntialias = True
        '
        'lblFooter
        '
        Me.lblFooter.BackColor = System.Drawing.Color.Transparent
        Me.lblFooter.Font = New System.Drawing.Font("Browallia New", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblFooter.ForeColor = System.Drawing.Color.Red
        Me.lblFooter.Location = New System.Drawing.Point(5, 3)
        Me.lblFooter.Name = "lblFooter"
        Me.lblFooter.Size = New System.Drawing.Size(543, 41)
        Me.lblFooter.TabIndex = 3
        Me.lblFooter.Text = "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ ไม่อนุญาตให้ทำการเติมเงิน !!"
        Me.lblFooter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmTopupPrepaid
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(554, 497)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.lblCardExpireDate)
        Me.Controls.Add(Me.txtCurrentPrepaidAmount)
        Me.Controls.Add(Me.lblCurrentPrepaidAmount)
        Me.Controls.Add(Me.lblPrepaidCardStatus)
        Me.Controls.Add(Me.txtPrepaidTotalAmount)
        Me.Controls.Add(Me.lblPrepaidTotalAmount)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.lblPrepaidCardNo)
        Me.Controls.Add(Me.xcmdSubmitTopupPrepaid)
        Me.Controls.Add(Me.txtTopupAmount)
        Me.Controls.Add(Me.lblTopupAmount)
        Me.Controls.Add(Me.txtPrepaidCardNo)
        Me.Controls.Add(Me.cboCardExpireDate)
        Me.Controls.Add(Me.mcdExpireDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTopupPrepaid"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "เติมเงิน Prepaid"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPrepaidCardNo As System.Windows.Forms.TextBox
    Friend WithEvents xcmdSubmitTopupPrepaid As MyXPButton.MyXPButton
    Friend WithEvents txtTopupAmount As System.Windows.Forms.Label
    Friend WithEvents lblTopupAmount As System.Windows.Forms.Label
    Friend WithEvents lblPrepaidCardNo As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents cmdCancel As MyXPButton.MyXPButton
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtPrepaidTotalAmount As System.Windows.Forms.Label
    Friend WithEvents lblPrepaidTotalAmount As System.Windows.Forms.Label
    Friend WithEvents lblPrepaidCardStatus As System.Windows.Forms.Label
    Friend WithEvents txtCurrentPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblCardExpireDate As System.Windows.Forms.Label
    Friend WithEvents cboCardExpireDate As System.Windows.Forms.ComboBox
    Friend WithEvents mcdExpireDate As System.Windows.Forms.MonthCalendar
    Private WithEvents pnlFooter As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents lblFooter As System.Windows.Forms.Label

End Class
