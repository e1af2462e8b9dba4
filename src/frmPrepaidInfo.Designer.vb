Partial Friend Class frmPrepaidInfo
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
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
    Friend WithEvents txtPrepaidCardNo As System.Windows.Forms.TextBox
    Friend WithEvents lblPrepaidCardNo As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents cmdCancel As MyXPButton.MyXPButton
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtCurrentPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPrepaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblCardExpireDate As System.Windows.Forms.Label
    Friend WithEvents lblMemberCode As System.Windows.Forms.Label
    Friend WithEvents lblMemberName As System.Windows.Forms.Label
    Friend WithEvents txtMemberCode As System.Windows.Forms.TextBox
    Friend WithEvents txtMemberName As System.Windows.Forms.TextBox
    Private WithEvents xcmdEditPrepaidAmount As MyXPButton.MyXPButton
    Private WithEvents xcmdMergePrepaidCard As MyXPButton.MyXPButton
    Private WithEvents pnlFooter As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents lblFooter As System.Windows.Forms.Label
    Friend WithEvents txtCardExpireDate As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtPrepaidCardNo = New System.Windows.Forms.TextBox
        Me.lblPrepaidCardNo = New System.Windows.Forms.Label
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.cmdCancel = New MyXPButton.MyXPButton
        Me.lblHeader = New System.Windows.Forms.Label
        Me.txtCurrentPrepaidAmount = New System.Windows.Forms.Label
        Me.lblCurrentPrepaidAmount = New System.Windows.Forms.Label
        Me.lblCardExpireDate = New System.Windows.Forms.Label
        Me.lblMemberCode = New System.Windows.Forms.Label
        Me.lblMemberName = New System.Windows.Forms.Label
        Me.txtMemberCode = New System.Windows.Forms.TextBox
        Me.txtMemberName = New System.Windows.Forms.TextBox
        Me.txtCardExpireDate = New System.Windows.Forms.TextBox
        Me.xcmdEditPrepaidAmount = New MyXPButton.MyXPButton
        Me.xcmdMergePrepaidCard = New MyXPButton.MyXPButton
        Me.pnlFooter = New ExtendedDotNET.Controls.Panels.Panel
        Me.lblFooter = New System.Windows.Forms.Label
        Me.pnlHeader.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPrepaidCardNo
        '
        Me.txtPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Bold)
        Me.txtPrepaidCardNo.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.txtPrepaidCardNo.Location = New System.Drawing.Point(211, 91)
        Me.txtPrepaidCardNo.Name = "txtPrepaidCardNo"
        Me.txtPrepaidCardNo.Size = New System.Drawing.Size(208, 40)
        Me.txtPrepaidCardNo.TabIndex = 1
        Me.txtPrepaidCardNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblPrepaidCardNo
        '
        Me.lblPrepaidCardNo.AutoSize = True
        Me.lblPrepaidCardNo.BackColor = System.Drawing.Color.Transparent
        Me.lblPrepaidCardNo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblPrepaidCardNo.ForeColor = System.Drawing.Color.Navy
        Me.lblPrepaidCardNo.Location = New System.Drawing.Point(25, 105)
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
        Me.pnlHeader.CaptionBeginColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(225, Byte), CType(155, Byte))
        Me.pnlHeader.CaptionEndColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(165, Byte), CType(78, Byte))
        Me.pnlHeader.CaptionGradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.CaptionHeight = 24
        Me.pnlHeader.CaptionText = "Panel"
        Me.pnlHeader.CaptionTextAlignment = System.Drawing.StringAlignment.Near
        Me.pnlHeader.CaptionTextColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.pnlHeader.Controls.Add(Me.cmdCancel)
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlHeader.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.GradientEnd = System.Drawing.Color.FromArgb(CType(175, Byte), CType(210, Byte), CType(255, Byte))
        Me.pnlHeader.GradientStart = System.Drawing.Color.FromArgb(CType(227, Byte), CType(239, Byte), CType(255, Byte))
        Me.pnlHeader.IconVisible = False
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PanelIcon = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(588, 78)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.VisualStudio2003
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.TextAntialias = True
        '
        'cmdCancel
        '
        Me.cmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.System
        Me.cmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(250, Byte), CType(250, Byte), CType(248, Byte))
        Me.cmdCancel.ButtonColorB = System.Drawing.Color.FromArgb(CType(240, Byte), CType(240, Byte), CType(234, Byte))
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.Maroon
        Me.cmdCancel.Location = New System.Drawing.Point(441, 14)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(116, 50)
        Me.cmdCancel.TabIndex = 1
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
        Me.lblHeader.Size = New System.Drawing.Size(203, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "รายละเอียด Prepaid "
        '
        'txtCurrentPrepaidAmount
        '
        Me.txtCurrentPrepaidAmount.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(192, Byte))
        Me.txtCurrentPrepaidAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCurrentPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCurrentPrepaidAmount.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.txtCurrentPrepaidAmount.Location = New System.Drawing.Point(211, 149)
        Me.txtCurrentPrepaidAmount.Name = "txtCurrentPrepaidAmount"
        Me.txtCurrentPrepaidAmount.Size = New System.Drawing.Size(208, 35)
        Me.txtCurrentPrepaidAmount.TabIndex = 5
        Me.txtCurrentPrepaidAmount.Text = "150.00"
        Me.txtCurrentPrepaidAmount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrentPrepaidAmount
        '
        Me.lblCurrentPrepaidAmount.AutoSize = True
        Me.lblCurrentPrepaidAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblCurrentPrepaidAmount.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentPrepaidAmount.Location = New System.Drawing.Point(25, 157)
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
        Me.lblCardExpireDate.Location = New System.Drawing.Point(25, 219)
        Me.lblCardExpireDate.Name = "lblCardExpireDate"
        Me.lblCardExpireDate.Size = New System.Drawing.Size(103, 19)
        Me.lblCardExpireDate.TabIndex = 122
        Me.lblCardExpireDate.Text = "วันหมดอายุ :"
        Me.lblCardExpireDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMemberCode
        '
        Me.lblMemberCode.AutoSize = True
        Me.lblMemberCode.BackColor = System.Drawing.Color.Transparent
        Me.lblMemberCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberCode.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberCode.Location = New System.Drawing.Point(25, 258)
        Me.lblMemberCode.Name = "lblMemberCode"
        Me.lblMemberCode.Size = New System.Drawing.Size(102, 19)
        Me.lblMemberCode.TabIndex = 123
        Me.lblMemberCode.Text = "รหัสสมาชิก :"
        Me.lblMemberCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMemberName
        '
        Me.lblMemberName.AutoSize = True
        Me.lblMemberName.BackColor = System.Drawing.Color.Transparent
        Me.lblMemberName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblMemberName.ForeColor = System.Drawing.Color.Navy
        Me.lblMemberName.Location = New System.Drawing.Point(25, 299)
        Me.lblMemberName.Name = "lblMemberName"
        Me.lblMemberName.Size = New System.Drawing.Size(95, 19)
        Me.lblMemberName.TabIndex = 125
        Me.lblMemberName.Text = "ชื่อสมาชิก :"
        Me.lblMemberName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMemberCode
        '
        Me.txtMemberCode.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberCode.Location = New System.Drawing.Point(211, 254)
        Me.txtMemberCode.Name = "txtMemberCode"
        Me.txtMemberCode.ReadOnly = True
        Me.txtMemberCode.Size = New System.Drawing.Size(336, 26)
        Me.txtMemberCode.TabIndex = 7
        '
        'txtMemberName
        '
        Me.txtMemberName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtMemberName.Location = New System.Drawing.Point(211, 295)
        Me.txtMemberName.Name = "txtMemberName"
        Me.txtMemberName.ReadOnly = True
        Me.txtMemberName.Size = New System.Drawing.Size(336, 26)
        Me.txtMemberName.TabIndex = 8
        '
        'txtCardExpireDate
        '
        Me.txtCardExpireDate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtCardExpireDate.Location = New System.Drawing.Point(211, 215)
        Me.txtCardExpireDate.Name = "txtCardExpireDate"
        Me.txtCardExpireDate.ReadOnly = True
        Me.txtCardExpireDate.Size = New System.Drawing.Size(336, 26)
        Me.txtCardExpireDate.TabIndex = 6
        '
        'xcmdEditPrepaidAmount
        '
        Me.xcmdEditPrepaidAmount.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdEditPrepaidAmount.BackColor = System.Drawing.Color.Transparent
        Me.xcmdEditPrepaidAmount.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdEditPrepaidAmount.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.xcmdEditPrepaidAmount.ButtonColorA = System.Drawing.Color.FromArgb(CType(250, Byte), CType(250, Byte), CType(248, Byte))
        Me.xcmdEditPrepaidAmount.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdEditPrepaidAmount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdEditPrepaidAmount.ForeColor = System.Drawing.Color.Navy
        Me.xcmdEditPrepaidAmount.Location = New System.Drawing.Point(18, 356)
        Me.xcmdEditPrepaidAmount.Name = "xcmdEditPrepaidAmount"
        Me.xcmdEditPrepaidAmount.Size = New System.Drawing.Size(207, 52)
        Me.xcmdEditPrepaidAmount.TabIndex = 2
        Me.xcmdEditPrepaidAmount.Text = "Edit Prepaid Amount"
        Me.xcmdEditPrepaidAmount.UseVisualStyleBackColor = False
        '
        'xcmdMergePrepaidCard
        '
        Me.xcmdMergePrepaidCard.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdMergePrepaidCard.BackColor = System.Drawing.Color.Transparent
        Me.xcmdMergePrepaidCard.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdMergePrepaidCard.BtnStyle = MyXPButton.emunType.XPStyle.XP
        Me.xcmdMergePrepaidCard.ButtonColorA = System.Drawing.Color.FromArgb(CType(250, Byte), CType(250, Byte), CType(248, Byte))
        Me.xcmdMergePrepaidCard.ButtonColorB = System.Drawing.Color.LightSteelBlue
        Me.xcmdMergePrepaidCard.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xcmdMergePrepaidCard.ForeColor = System.Drawing.Color.Navy
        Me.xcmdMergePrepaidCard.Location = New System.Drawing.Point(308, 356)
        Me.xcmdMergePrepaidCard.Name = "xcmdMergePrepaidCard"
        Me.xcmdMergePrepaidCard.Size = New System.Drawing.Size(207, 52)
        Me.xcmdMergePrepaidCard.TabIndex = 3
        Me.xcmdMergePrepaidCard.Text = "Change/ Merge Prepaid"
        Me.xcmdMergePrepaidCard.UseVisualStyleBackColor = False
        '
        'pnlFooter
        '
        Me.pnlFooter.Border = True
        Me.pnlFooter.BorderColor = System.Drawing.Color.Gray
        Me.pnlFooter.BorderWidth = 1
        Me.pnlFooter.Caption = False
        Me.pnlFooter.CaptionBeginColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(225, Byte), CType(155, Byte))
        Me.pnlFooter.CaptionEndColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(165, Byte), CType(78, Byte))
        Me.pnlFooter.CaptionGradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlFooter.CaptionHeight = 24
        Me.pnlFooter.CaptionText = "Panel"
        Me.pnlFooter.CaptionTextAlignment = System.Drawing.StringAlignment.Near
        Me.pnlFooter.CaptionTextColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.pnlFooter.Controls.Add(Me.lblFooter)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlFooter.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlFooter.GradientEnd = System.Drawing.Color.FromArgb(CType(175, Byte), CType(210, Byte), CType(255, Byte))
        Me.pnlFooter.GradientStart = System.Drawing.Color.FromArgb(CType(227, Byte), CType(239, Byte), CType(255, Byte))
        Me.pnlFooter.IconVisible = False
        Me.pnlFooter.Location = New System.Drawing.Point(0, 425)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.PanelIcon = Nothing
        Me.pnlFooter.Size = New System.Drawing.Size(588, 39)
        Me.pnlFooter.Style = ExtendedDotNET.Controls.BorderStyle.VisualStudio2003
        Me.pnlFooter.TabIndex = 127
        Me.pnlFooter.TextAntialias = True
        '
        'lblFooter
        '
        Me.lblFooter.BackColor = System.Drawing.Color.Transparent
        Me.lblFooter.Font = New System.Drawing.Font("Browallia New", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblFooter.ForeColor = System.Drawing.Color.Red
        Me.lblFooter.Location = New System.Drawing.Point(14, 3)
        Me.lblFooter.Name = "lblFooter"
        Me.lblFooter.Size = New System.Drawing.Size(588, 36)
        Me.lblFooter.TabIndex = 3
        Me.lblFooter.Text = "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ !!"
        Me.lblFooter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmPrepaidInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(588, 464)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.xcmdMergePrepaidCard)
        Me.Controls.Add(Me.xcmdEditPrepaidAmount)
        Me.Controls.Add(Me.txtCardExpireDate)
        Me.Controls.Add(Me.txtMemberName)
        Me.Controls.Add(Me.txtMemberCode)
        Me.Controls.Add(Me.lblMemberName)
        Me.Controls.Add(Me.lblMemberCode)
        Me.Controls.Add(Me.lblCardExpireDate)
        Me.Controls.Add(Me.txtCurrentPrepaidAmount)
        Me.Controls.Add(Me.lblCurrentPrepaidAmount)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.lblPrepaidCardNo)
        Me.Controls.Add(Me.txtPrepaidCardNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrepaidInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "รายละเอียด Prepaid"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
