' Declares the state and constructor of a Windows form for redeeming a member's points for
' products, coupons or vouchers. The caller passes in the shared global-variable object, the
' member ID and a discount flag. The constructor applies the control texts, scales the form and
' its containers to the screen, and starts an empty coupon/voucher list that callers read back
' through RedeemCouponVoucherList. Whether the member-search button is shown depends on a program
' property and on the POS link settings.
Imports System.IO.Ports
Imports ClspRoMiSeForWeb
Imports clsAdjustFormAndControl

Imports POSTypeClass
Imports pRoMiSeUtil.PrintAndInventory

Partial Friend Class frmRedeemPointTransaction
    Inherits System.Windows.Forms.Form

    Private _transDetail As Data_TransactionDetail
    ''' <summary>
    ''' Plain get/set over _transDetail with no checks, so it stays Nothing until a caller assigns
    ''' it.
    ''' </summary>
    Public Property TransactionDetail() As Data_TransactionDetail
        Get
            TransactionDetail = _transDetail
        End Get
        Set(ByVal Value As Data_TransactionDetail)
            _transDetail = Value
        End Set
    End Property

    Private _defaultMemberID As Integer
    ''' <summary>
    ''' Returns the member ID given to the constructor; nothing in this code changes it afterwards.
    ''' </summary>
    Public ReadOnly Property RedeemMemberID() As Integer
        Get
            RedeemMemberID = _defaultMemberID
        End Get
    End Property
    ''' <summary>
    ''' Holds the constructor's forDiscountAppliedToTransaction argument unchanged.
    ''' </summary>
    Private _forDiscountAppliedToTransaction As Boolean

    Private _redeemCouponVoucherList As List(Of NextReceiptCouponVoucher_Data)
    ''' <summary>
    ''' The list is created in the constructor, so this never returns Nothing after construction.
    ''' Callers get the form's own list instance, so items they add or remove change the form's list
    ''' too.
    ''' </summary>
    Public ReadOnly Property RedeemCouponVoucherList() As List(Of NextReceiptCouponVoucher_Data)
        Get
            Return _redeemCouponVoucherList
        End Get
    End Property

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal defaultMemberID As Integer, ByVal forDiscountAppliedToTransaction As Boolean)
        MyBase.New()
        InitializeComponent()

        ' Assigned before SetTextInControl and the resizing steps run.
        clsVariable = clsGlobalVariable

        SetTextInControl()

        ' The base size of 955 by 699 comes from FORM_WIDTH and FORM_HEIGHT and is scaled by the
        ' screen-resolution helper. The same adjustment is then applied to the form and to each of
        ' the five container controls in turn.
        Me.Size = AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        AdjustForm.AdjustControlByScreenResolution(Me)

        AdjustForm.AdjustControlByScreenResolution(grbMemberDetail)
        AdjustForm.AdjustControlByScreenResolution(pnlHeader)
        AdjustForm.AdjustControlByScreenResolution(pnlKeyPad)
        AdjustForm.AdjustControlByScreenResolution(pnlRedeemName)
        AdjustForm.AdjustControlByScreenResolution(pnlRedeemProduct)

        _defaultMemberID = defaultMemberID
        _forDiscountAppliedToTransaction = forDiscountAppliedToTransaction
        ' Each form instance gets a new, empty list.
        _redeemCouponVoucherList = New List(Of NextReceiptCouponVoucher_Data)

        ' The button is shown only when program property 1098 returns exactly 1; any other value,
        ' including the 0 passed as the third argument, hides it.
        If pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(FrontUtil.clsUtilData.POSProgramPropertyList, 1098, 0) = 1 Then
            ' Enable search member by ID
            Me.xcmdSearchMember.Visible = True
        Else
            ' Hidden whenever property 1098 is not 1.
            Me.xcmdSearchMember.Visible = False
        End If

        ' Check the POS is linked to other system
        If (FrontUtil.clsUtilData.POSLink2OtherSystem.HasiNetLogaFeature) Then
            ' For linking to iNetLoga.Back
            ' Hide Member info
            Me.xcmdSearchMember.Visible = False
        End If

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit dispose, while the base class is
        ' always called.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbAfterRedeemPoint As System.Windows.Forms.Label
    Friend WithEvents txtAfterRedeemPoint As System.Windows.Forms.TextBox
    Friend WithEvents txtTotalRedeemPoint As System.Windows.Forms.TextBox
    Friend WithEvents lblTotalRedeemPoint As System.Windows.Forms.Label
    Private WithEvents cmdDisplayPointHistory As C1.Win.C1Input.C1Button
    Private WithEvents pnlHeader As ExtendedDotNET.Controls.Panels.Panel
    Private WithEvents xcmdSubmitRedeemPoint As MyXPButton.MyXPButton
    Private WithEvents picHeader As System.Windows.Forms.PictureBox
    Private WithEvents xcmdClose As MyXPButton.MyXPButton
    Private WithEvents lblHeader As System.Windows.Forms.Label
    Private WithEvents txtRedeemNote As System.Windows.Forms.TextBox
    Private WithEvents lblRedeemNote As System.Windows.Forms.Label
    Private WithEvents grbMemberDetail As System.Windows.Forms.GroupBox
    Private WithEvents txtMemberMobile As System.Windows.Forms.Label
    Private WithEvents txtMemberExpireDate As System.Windows.Forms.Label
    Private WithEvents txtMemberTelePhone As System.Windows.Forms.Label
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
    ''' <summary>
    ''' Grid columns for the redeem list. The POSITION_ constants 1 to 5 index the name,
    ''' point-per-unit, amount, total-point and delete columns; index 0 has no constant.
    ''' </summary>
    Private WithEvents txtRedeemNo As XPTable.Models.TextColumn
    Private WithEvents txtColRedeemProduct As XPTable.Models.TextColumn
    Private WithEvents txtColRedeemPointPerUnit As XPTable.Models.TextColumn
    Private WithEvents txtColRedeemAmount As XPTable.Models.TextColumn
    Private WithEvents txtColRedeemTotalPoint As XPTable.Models.TextColumn
    Private WithEvents cmdColDeleteRedeem As XPTable.Models.ButtonColumn
    Private clsVariable As ClassGlobalVariable

    'Size of FORM
    Const FORM_WIDTH As Integer = 955
    ''' <summary>
    ''' Unscaled design size, used only as the input to AdjustSizeByScreenResolution.
    ''' </summary>
    Const FORM_HEIGHT As Integer = 699
    'Data table contain Redeem Group And Redeem Product
    Private dtRedeemSetting As DataTable
    'Data table contain Redeem Product
    Private dtRedeemProduct As DataTable
    'Data table contain all Voucher, Coupon
    Private dtSelectVoucherCoupon As DataTable
    'Textbox that click on the Form
    Private txtTarget As TextBox
    'The start time that cashier enter key
    Private dInputStartTime As DateTime
    'Check Key pad entry Zero when it not.
    Private bolZeroLenText As Boolean

    'Number Button for Redeem Name and Redeem Product On the Form
    Private Const NUMBERBUTTON_OF_REDEEMNAME As Integer = 6
    ''' <summary>
    ''' Counts of selection buttons shown at once for redeem names (6) and redeem products (10).
    ''' </summary>
    Private Const NUMBERBUTTON_OF_REDEEMPRODUCTNAME As Integer = 10

    'Variable indicates Column position
    Private Const POSITION_REDEEMNAME As Integer = 1
    Private Const POSITION_REDEEMPOINTPERUNIT As Integer = 2
    Private Const POSITION_REDEEMAMOUNT As Integer = 3
    Private Const POSITION_REDEEMTOTALPOINT As Integer = 4
    ''' <summary>
    ''' Index of the button column used to delete a redeem row.
    ''' </summary>
    Private Const POSITION_DELETEREDEEMBUTTON As Integer = 5

    'Variable contain Data of Redeem Order Transaction
    Private currentRedeemTransaction As RedeemOrderTransaction_Data
    ''' <summary>
    ''' Starts at 0, the Integer default, until code sets it.
    ''' </summary>
    Private currentRedeemIndex As Integer

End Class
