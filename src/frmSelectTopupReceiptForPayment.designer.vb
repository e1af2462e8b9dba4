<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectTopupReceiptForPayment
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

    Friend WithEvents chdBillNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwBillNumber As System.Windows.Forms.ListView
    Friend WithEvents cmdSelectBill As MyXPButton.MyXPButton
    Friend WithEvents chdTopupDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdTopupAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents picReprintTransaction As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancel As MyXPButton.MyXPButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectTopupReceiptForPayment))
        Me.lvwBillNumber = New System.Windows.Forms.ListView
        Me.chdNo = New System.Windows.Forms.ColumnHeader
        Me.chdBillNumber = New System.Windows.Forms.ColumnHeader
        Me.chdTopupDate = New System.Windows.Forms.ColumnHeader
        Me.chdTopupAmount = New System.Windows.Forms.ColumnHeader
        Me.cmdSelectBill = New MyXPButton.MyXPButton
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.lblHeader = New System.Windows.Forms.Label
        Me.picReprintTransaction = New System.Windows.Forms.PictureBox
        Me.cmdCancel = New MyXPButton.MyXPButton
        Me.pnlHeader.SuspendLayout()
        CType(Me.picReprintTransaction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvwBillNumber
        '
        Me.lvwBillNumber.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdNo, Me.chdBillNumber, Me.chdTopupDate, Me.chdTopupAmount})
        Me.lvwBillNumber.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lvwBillNumber.ForeColor = System.Drawing.Color.Navy
        Me.lvwBillNumber.FullRowSelect = True
        Me.lvwBillNumber.GridLines = True
        Me.lvwBillNumber.Location = New System.Drawing.Point(12, 73)
        Me.lvwBillNumber.MultiSelect = False
        Me.lvwBillNumber.Name = "lvwBillNumber"
        Me.lvwBillNumber.Size = New System.Drawing.Size(705, 312)
        Me.lvwBillNumber.TabIndex = 5
        Me.lvwBillNumber.UseCompatibleStateImageBehavior = False
        Me.lvwBillNumber.View = System.Windows.Forms.View.Details
        '
        'chdNo
        '
        Me.chdNo.Text = ""
        Me.chdNo.Width = 30
        '
        'chdBillNumber
        '
        Me.chdBillNumber.Text = "เลขที่ใบเสร็จ"
        Me.chdBillNumber.Width = 270
        '
        'chdTopupDate
        '
        Me.chdTopupDate.Text = "วันที่มาเติมเงิน"
        Me.chdTopupDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chdTopupDate.Width = 172
        '
        'chdTopupAmount
        '
        Me.chdTopupAmount.Text = "จำนวนเงินที่เติม"
        Me.chdTopupAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chdTopupAmount.Width = 188
        '
        'cmdSelectBill
        '
        Me.cmdSelectBill.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdSelectBill.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdSelectBill.BtnStyle = MyXPButton.emunType.XPStyle.StyleManager
        Me.cmdSelectBill.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdSelectBill.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdSelectBill.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectBill.ForeColor = System.Drawing.Color.Navy
        Me.cmdSelectBill.Location = New System.Drawing.Point(157, 398)
        Me.cmdSelectBill.Name = "cmdSelectBill"
        Me.cmdSelectBill.Size = New System.Drawing.Size(155, 48)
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
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Controls.Add(Me.picReprintTransaction)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.pnlHeader.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pnlHeader.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlHeader.GradientStart = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlHeader.IconVisible = False
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PanelIcon = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(729, 67)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.StyleRoundCorners
        Me.pnlHeader.TabIndex = 77
        Me.pnlHeader.TextAntialias = True
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Browallia New", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Navy
        Me.lblHeader.Location = New System.Drawing.Point(100, 14)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(266, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "เลือกใบเสร็จจากการเติมเงิน"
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
        'cmdCancel
        '
        Me.cmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.cmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.cmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.StyleManager
        Me.cmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cmdCancel.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.Navy
        Me.cmdCancel.Location = New System.Drawing.Point(416, 398)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(155, 48)
        Me.cmdCancel.TabIndex = 78
        Me.cmdCancel.Text = "ยกเลิก"
        '
        'frmSelectTopupReceiptForPayment
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(729, 458)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.lvwBillNumber)
        Me.Controls.Add(Me.cmdSelectBill)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectTopupReceiptForPayment"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "เลือกใบเสร็จที่มาจากการเติมเงิน"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picReprintTransaction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
