<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmManagePrepaidOption
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents xcmdCancel As MyXPButton.MyXPButton
    Friend WithEvents xcmdRefundTopup As MyXPButton.MyXPButton
    Friend WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents xcmdValueDesignCheckBalance As MyXPButton.MyXPButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.xcmdCancel = New MyXPButton.MyXPButton
        Me.xcmdRefundTopup = New MyXPButton.MyXPButton
        Me.xcmdPrepaidInfo = New MyXPButton.MyXPButton
        Me.pnlHeader = New ExtendedDotNET.Controls.Panels.Panel
        Me.lblHeader = New System.Windows.Forms.Label
        Me.xcmdValueDesignCheckBalance = New MyXPButton.MyXPButton
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'xcmdCancel
        '
        Me.xcmdCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdCancel.BtnStyle = MyXPButton.emunType.XPStyle.Color
        Me.xcmdCancel.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdCancel.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdCancel.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.xcmdCancel.ForeColor = System.Drawing.Color.Navy
        Me.xcmdCancel.Location = New System.Drawing.Point(119, 325)
        Me.xcmdCancel.Name = "xcmdCancel"
        Me.xcmdCancel.Size = New System.Drawing.Size(190, 48)
        Me.xcmdCancel.TabIndex = 2
        Me.xcmdCancel.Text = "ยกเลิก"
        '
        'xcmdRefundTopup
        '
        Me.xcmdRefundTopup.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdRefundTopup.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdRefundTopup.BtnStyle = MyXPButton.emunType.XPStyle.Color
        Me.xcmdRefundTopup.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdRefundTopup.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdRefundTopup.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.xcmdRefundTopup.ForeColor = System.Drawing.Color.Navy
        Me.xcmdRefundTopup.Location = New System.Drawing.Point(72, 165)
        Me.xcmdRefundTopup.Name = "xcmdRefundTopup"
        Me.xcmdRefundTopup.Size = New System.Drawing.Size(292, 56)
        Me.xcmdRefundTopup.TabIndex = 1
        Me.xcmdRefundTopup.Text = "Refund จากการ Topup"
        '
        'xcmdPrepaidInfo
        '
        Me.xcmdPrepaidInfo.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdPrepaidInfo.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdPrepaidInfo.BtnStyle = MyXPButton.emunType.XPStyle.Color
        Me.xcmdPrepaidInfo.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdPrepaidInfo.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdPrepaidInfo.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.xcmdPrepaidInfo.ForeColor = System.Drawing.Color.Navy
        Me.xcmdPrepaidInfo.Location = New System.Drawing.Point(72, 89)
        Me.xcmdPrepaidInfo.Name = "xcmdPrepaidInfo"
        Me.xcmdPrepaidInfo.Size = New System.Drawing.Size(292, 56)
        Me.xcmdPrepaidInfo.TabIndex = 0
        Me.xcmdPrepaidInfo.Text = "รายละเอียด Prepaid"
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
        Me.pnlHeader.Size = New System.Drawing.Size(431, 78)
        Me.pnlHeader.Style = ExtendedDotNET.Controls.BorderStyle.Etched
        Me.pnlHeader.TabIndex = 3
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
        Me.lblHeader.Size = New System.Drawing.Size(212, 38)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "Prepaid Management"
        '
        'xcmdValueDesignCheckBalance
        '
        Me.xcmdValueDesignCheckBalance.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.xcmdValueDesignCheckBalance.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.xcmdValueDesignCheckBalance.BtnStyle = MyXPButton.emunType.XPStyle.Color
        Me.xcmdValueDesignCheckBalance.ButtonColorA = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.xcmdValueDesignCheckBalance.ButtonColorB = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.xcmdValueDesignCheckBalance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.xcmdValueDesignCheckBalance.ForeColor = System.Drawing.Color.Navy
        Me.xcmdValueDesignCheckBalance.Location = New System.Drawing.Point(72, 240)
        Me.xcmdValueDesignCheckBalance.Name = "xcmdValueDesignCheckBalance"
        Me.xcmdValueDesignCheckBalance.Size = New System.Drawing.Size(292, 56)
        Me.xcmdValueDesignCheckBalance.TabIndex = 4
        Me.xcmdValueDesignCheckBalance.Text = "Value Design Check Balance"
        '
        'frmManagePrepaidOption
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(431, 388)
        Me.Controls.Add(Me.xcmdValueDesignCheckBalance)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.xcmdRefundTopup)
        Me.Controls.Add(Me.xcmdCancel)
        Me.Controls.Add(Me.xcmdPrepaidInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmManagePrepaidOption"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prepaid Management"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents xcmdPrepaidInfo As MyXPButton.MyXPButton
End Class
