Partial Class frmRedeemPointTransaction
    Inherits System.Windows.Forms.Form

    Private WithEvents cmdKeyPadThree As MyXPButton.MyXPButton
    Private WithEvents xcmdSearchMember As MyXPButton.MyXPButton
    Private WithEvents lblMemberExpireDate As System.Windows.Forms.Label
    Private WithEvents lblMemberTelephone As System.Windows.Forms.Label
    Private WithEvents lblMemberMobile As System.Windows.Forms.Label
    Private WithEvents lblMemberName As System.Windows.Forms.Label
    Private WithEvents lblMemberCode As System.Windows.Forms.Label
    Private WithEvents txtMemberCode As System.Windows.Forms.TextBox
    Private WithEvents txtCurrentRewardPoint As System.Windows.Forms.Label
    Private WithEvents lblCurrentRewardPoint As System.Windows.Forms.Label
    Private WithEvents pnlRedeemProduct As System.Windows.Forms.Panel
    Private WithEvents cmdNextRedeemProduct As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemProduct5 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemProduct4 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemProduct10 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemProduct8 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemProduct3 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemProduct9 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemProduct7 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemProduct2 As MyXPButton.MyXPButton
    Private WithEvents cmdPreviousRedeemProduct As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemProduct6 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemProduct1 As MyXPButton.MyXPButton
    Private WithEvents pnlRedeemName As System.Windows.Forms.Panel
    Private WithEvents cmdNextRedeemName As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemName5 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemName4 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemName3 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemName6 As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemName2 As MyXPButton.MyXPButton
    Private WithEvents cmdPreviousRedeemName As MyXPButton.MyXPButton
    Private WithEvents cmdRedeemName1 As MyXPButton.MyXPButton

    Private WithEvents cmlRedeemDetail As XPTable.Models.ColumnModel
    Private WithEvents tmlRedeemDetail As XPTable.Models.TableModel
    Private WithEvents xcmdVoidRedeem As MyXPButton.MyXPButton
    Private WithEvents xcmdReprintRedeem As MyXPButton.MyXPButton
    Private WithEvents pnlFooter As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents lblFooter As System.Windows.Forms.Label
    Private WithEvents xptDisplayRedeemDetail As XPTable.Models.Table

End Class
