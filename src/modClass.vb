' Defines shared numeric codes for document, point, redeem and prepaid handling, plus a holder for
' the database utility, connection and receipt printer. It also holds plain data classes for a
' redeem order and its detail lines, a member's point balance and a prepaid card. Every redeem
' detail, whether product, voucher/coupon or payment, is built by one private constructor
' function, NewRedeemDetail. That function is reached through three public factories and
' CopyRedeemDetail. IsCreateVoucherCoupon records which of the three kinds a detail line is.
' GetNewOrderDetailID gives the next OrderID for a detail list.
Option Explicit On

Imports System.Data
Imports POSMySQL.POSControl
Imports MySql.Data.MySqlClient
Imports FrontUtil.clsUtilData
Imports POSDBSQLFront.POSUtilSQL
Imports System.Windows.Forms
Imports System.Drawing


''' <summary>
''' The constants are Public, but the module is Friend, so none of them can be seen outside this
''' assembly; the SENDDATATYPE codes are Friend as well.
''' </summary>
Friend Module GlobalConstant
    Public Const DOCUMENTTYPE_REDEEMPOINT As Integer = 60
    Public Const DOCUMENTTYPE_VOIDREDEEMPOINT As Integer = 62

    Public Const REDEEMCOUPONVOUCHER_COUPON As Integer = 4
    Public Const REDEEMCOUPONVOUCHER_VOUCHER As Integer = 5

    'Point Type Constant
    Public Const POINTTYPE_NORMALSALE As Integer = 1
    Public Const POINTTYPE_VOIDNORMALSALE As Integer = 2
    Public Const POINTTYPE_REDEEM As Integer = 3
    Public Const POINTTYPE_VOIDREDEEM As Integer = 4
    Public Const POINTTYPE_EDITPOINT As Integer = 5
    ''' <summary>
    ''' The initial and transfer point types use 98 and 99, apart from the 1 to 5 run used for sale,
    ''' redeem and edit types.
    ''' </summary>
    Public Const POINTTYPE_INTIALPOINT As Integer = 98
    Public Const POINTTYPE_TRANSFERPOINT As Integer = 99

    Public Const REDEEM_LOCAL_CHECKING As Integer = 1
    Public Const REDEEM_ONLINE_CHECKING As Integer = 2

    Public Const BASEON_AMOUNT As Integer = 1
    Public Const BASEON_PRICE As Integer = 2
    Public Const BASEON_PAYPRICE As Integer = 3
    Public Const BASEON_ACTIVATEMEMEBER As Integer = 4

    Public Const FORPAYMENT_NORMALREDEEM As Integer = 0
    Public Const FORPAYMENT_REDEEMPAYMENT As Integer = 1
    Public Const FORPAYMENT_APPLIEDDISCOUNT As Integer = 2

    Public Const POINT_CALSERVICECHARGE_NOTINCLUDESERVICECHARGE As Integer = 0
    Public Const POINT_CALSERVICECHARGE_INCLUDEALL As Integer = 1
    Public Const POINT_CALSERVICECHARGE_NOTINCLUDESERVICECHARGEANDVAT As Integer = 2

    Public Const PREPAID_MOVETYPE_CHANGECARD As Integer = 1
    Public Const PREPAID_MOVETYPE_MERGECARD As Integer = 2

    Public Const DOCUMENTTYPE_PREPAIDREFUND As Integer = 65

    ''' <summary>
    ''' These type codes are passed to SendDataToWebServiceViaPort; the promotion package send uses
    ''' code 2.
    ''' </summary>
    Friend Const SENDDATATYPETOWEBSERVICE_REWARDPOINT As Integer = 0
    Friend Const SENDDATATYPETOWEBSERVICE_PREPAIDDATA As Integer = 1
    Friend Const SENDDATATYPETOWEBSERVICE_MEMBERPROMOTIONPACKAGE As Integer = 2
End Module

''' <summary>
''' Created once with a database utility and an open connection, which it stores for later use by
''' its holders.
''' </summary>
Class ClassGlobalVariable
    'Member Variable
    Friend POSDBUtil As CDBUtil
    Friend POSConn As MySqlConnection

    Friend clsPrintReceipt As clsPrintRedeemReceipt
    Friend dtRewardPointHistoryField As DataTable
    Sub New(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection)
        POSDBUtil = dbUtil
        POSConn = conn

        clsPrintReceipt = New clsPrintRedeemReceipt

        ' Column info for RewardPointHistory is read through GetTableInfo with the same dbUtil and
        ' conn, only at construction. The connection must therefore be usable when New runs, and
        ' later table changes are not picked up.
        dtRewardPointHistoryField = GetTableInfo(dbUtil, conn, "RewardPointHistory")
    End Sub
End Class

''' <summary>
''' Header of one redeem order; its detail lines go in RedeemOrderList.
''' </summary>
Class RedeemOrderTransaction_Data
    Public TransactionID, ComputerID As Integer
    Public RedeemDate As Date
    Public DocType As Integer
    Public ReceiptHeader As String
    Public ReceiptYear, ReceiptMonth As Integer
    Public ReceiptID As Integer
    Public ReceiptNumber As String
    Public BeforeRewardPoint, TotalRedeemPoint, AfterRewardPoint As Decimal
    Public PaymentAmount As Decimal
    Public IsForPayment As Integer

    Public PayForTransactionID As Integer
    Public PayForComputerID As Integer

    Public ShopID As Integer
    Public ShopName As String
    Public MemberID As Integer
    Public MemberCode As String
    Public MemberName As String
    Public RedeemStaffID As Integer
    Public RedeemStaffName As String
    Public RedeemNote As String
    ''' <summary>
    ''' The list is created with the object, so callers can Add detail lines without checking for
    ''' Nothing.
    ''' </summary>
    Public RedeemOrderList As New List(Of RedeemOrderDetail_Data)
End Class
Class RedeemOrderDetail_Data
    Public OrderID, RedeemID As Integer

    'redeem product
    Public ProductID As Integer
    Public ProductCode As String
    Public ProductName As String
    Public Amount As Decimal

    'Redeem Coupon or Voucher No
    Public IsCreateVoucherCoupon As Integer
    Public VoucherTypeID As Integer
    Public CreateVoucherNo As String
    Public TypeID As Integer
    Public VoucherExpireDate As Date

    'Redeem Discount or Deduct Amount
    Public PointPerUnit As Decimal 'Point per 1000 baht, or point per number of customer, or point per bill
    ''' <summary>
    ''' These four fields are set to nonzero values only by NewRedeemPaymentDetail; product and
    ''' voucher/coupon details get 0.
    ''' </summary>
    Public PointPerPaymentAmount As Decimal
    Public PaymentAmount As Decimal
    Public MaximumRedeemAmount As Decimal
    Public MinimumRedeemAmount As Decimal
    ''' <summary>
    ''' Builds a product detail with the voucher fields blank, the payment fields 0 and the flag set
    ''' to 0. VoucherExpireDate receives Nothing, which for Date is the default date value.
    ''' </summary>
    Public Shared Function NewRedeemProductDetail(ByVal orderID As Integer, ByVal redeemID As Integer, ByVal productID As Integer, ByVal productCode As String, _
                                                  ByVal productName As String, ByVal amount As Decimal, ByVal redeemPointPerUnit As Decimal) As RedeemOrderDetail_Data
        Return NewRedeemDetail(orderID, redeemID, productID, productCode, productName, amount, 0, 0, "", 0, Nothing, redeemPointPerUnit, 0, 0, 0, 0)
    End Function
    ''' <summary>
    ''' The voucher or coupon name is stored in ProductName, ProductID is 0 and Amount is fixed at
    ''' 1. The flag is set to 1, and the voucher number, type and expiry date are kept.
    ''' </summary>
    Public Shared Function NewRedeemVoucherCouponDetail(ByVal orderID As Integer, ByVal redeemID As Integer, ByVal voucherName As String, ByVal voucherTypeID As Integer, _
                                                        ByVal createVoucherNo As String, _
                                                        ByVal typeID As Integer, ByVal voucherExpireDate As Date, ByVal redeemPointPerUnit As Decimal) As RedeemOrderDetail_Data
        Return NewRedeemDetail(orderID, redeemID, 0, "", voucherName, 1, 1, voucherTypeID, createVoucherNo, typeID, voucherExpireDate, redeemPointPerUnit, 0, 0, 0, 0)
    End Function
    ''' <summary>
    ''' The payment name is stored in ProductName and payTypeID in VoucherTypeID. The flag is set to
    ''' 2. The minimum and maximum are passed in that order, matching NewRedeemDetail's parameter
    ''' order.
    ''' </summary>
    Public Shared Function NewRedeemPaymentDetail(ByVal orderID As Integer, ByVal redeemID As Integer, ByVal paymentName As String, ByVal payTypeID As Integer, _
                                                  ByVal amount As Decimal, ByVal redeemPointPerUnit As Decimal, ByVal pointPerPaymentAmount As Decimal, ByVal paymentAmount As Decimal, ByVal minRedeemAmount As Decimal, ByVal maxRedeemAmount As Decimal) As RedeemOrderDetail_Data
        Return NewRedeemDetail(orderID, redeemID, 0, "", paymentName, amount, 2, payTypeID, "", 0, Nothing, redeemPointPerUnit, pointPerPaymentAmount, paymentAmount, minRedeemAmount, maxRedeemAmount)
    End Function

    ''' <summary>
    ''' The only place where detail fields are assigned. A new field must be added here, in every
    ''' factory call and in CopyRedeemDetail, or copies and new details will leave it at its
    ''' default.
    ''' </summary>
    Private Shared Function NewRedeemDetail(ByVal orderID As Integer, ByVal redeemID As Integer, ByVal productID As Integer, ByVal productCode As String, ByVal productName As String, _
                                            ByVal amount As Decimal, _
                                            ByVal isVoucherCoupon As Integer, ByVal voucherTypeID As Integer, ByVal createVoucherNo As String, _
                                            ByVal typeID As Integer, _
                                            ByVal voucherExpireDate As Date, ByVal redeemPointPerUnit As Decimal, ByVal pointPerPaymentAmount As Decimal, ByVal paymentAmount As Decimal, ByVal minRedeemAmount As Decimal, ByVal maxRedeemAmount As Decimal) As RedeemOrderDetail_Data
        Dim redeemProduct As New RedeemOrderDetail_Data
        With redeemProduct
            .OrderID = orderID
            .RedeemID = redeemID

            'For redeem product
            .ProductID = productID
            .ProductCode = productCode
            .ProductName = productName
            .Amount = amount

            'Coupon/Voucher
            .IsCreateVoucherCoupon = isVoucherCoupon
            .VoucherTypeID = voucherTypeID
            .CreateVoucherNo = createVoucherNo
            .TypeID = typeID
            .VoucherExpireDate = voucherExpireDate
            .PointPerUnit = redeemPointPerUnit

            'For Payment Type
            .PointPerPaymentAmount = pointPerPaymentAmount
            .PaymentAmount = paymentAmount
            .MinimumRedeemAmount = minRedeemAmount
            .MaximumRedeemAmount = maxRedeemAmount
        End With
        Return redeemProduct
    End Function

    ''' <summary>
    ''' Returns the largest OrderID in the list plus one. For IDs 1, 3 and 2 it returns 4, so the
    ''' gap at 2 is not reused. An empty list, or one whose IDs are all 0 or below, gives 1.
    ''' </summary>
    Public Shared Function GetNewOrderDetailID(ByVal redeemOrderList As List(Of RedeemOrderDetail_Data)) As Integer
        Dim maxOrderID As Integer = 0
        For Each redeem As RedeemOrderDetail_Data In redeemOrderList
            If maxOrderID < redeem.OrderID Then
                maxOrderID = redeem.OrderID
            End If
        Next
        Return maxOrderID + 1
    End Function

    ''' <summary>
    ''' Makes a new object holding every field of the original, the OrderID and RedeemID included.
    ''' Assigning fields on the copy leaves the original unchanged. A caller that needs a distinct
    ''' line should set a new OrderID, for example from GetNewOrderDetailID.
    ''' </summary>
    Public Shared Function CopyRedeemDetail(ByVal orignalRedeemDetail As RedeemOrderDetail_Data) As RedeemOrderDetail_Data
        Return NewRedeemDetail(orignalRedeemDetail.OrderID, orignalRedeemDetail.RedeemID, _
                               orignalRedeemDetail.ProductID, orignalRedeemDetail.ProductCode, orignalRedeemDetail.ProductName, orignalRedeemDetail.Amount, _
                               orignalRedeemDetail.IsCreateVoucherCoupon, orignalRedeemDetail.VoucherTypeID, orignalRedeemDetail.CreateVoucherNo, _
                               orignalRedeemDetail.TypeID, orignalRedeemDetail.VoucherExpireDate, orignalRedeemDetail.PointPerUnit, orignalRedeemDetail.PointPerPaymentAmount, _
                               orignalRedeemDetail.PaymentAmount, _
                               orignalRedeemDetail.MinimumRedeemAmount, orignalRedeemDetail.MaximumRedeemAmount)
    End Function
End Class

''' <summary>
''' A member's point balance and contact details; NewMemberPoint copies each argument into a new
''' instance.
''' </summary>
Class MemberPoint_Data
    Public MemberID As Integer
    Public MemberCode As String
    Public MemberGroupID As Integer
    Public MemberFirstName As String
    Public MemberLastName As String
    Public MemberTelephone As String
    Public MemberMobile As String
    Public MemberExpireDate As Date
    Public CurrentPoint As Decimal
    Public CanOnline As Boolean

    Public Shared Function NewMemberPoint(ByVal memberID As Integer, ByVal memberCode As String, ByVal memberGroupID As Integer, ByVal firstName As String, ByVal lastName As String, _
                                          ByVal telephone As String, ByVal mobile As String, ByVal expireDate As Date, ByVal currentPoint As Decimal, ByVal canOnline As Boolean) As MemberPoint_Data
        Dim memberPoint As New MemberPoint_Data
        With memberPoint
            .MemberID = memberID
            .MemberCode = memberCode
            .MemberGroupID = memberGroupID
            .MemberFirstName = firstName
            .MemberLastName = lastName
            .MemberTelephone = telephone
            .MemberMobile = mobile
            .MemberExpireDate = expireDate
            .CurrentPoint = currentPoint
            .CanOnline = canOnline
        End With
        Return memberPoint
    End Function
End Class

''' <summary>
''' Prepaid card state for one member. An instance made with New directly keeps CardID and
''' CardProductLevelID at -1 until NewPrepaidAmount or a caller assigns them.
''' </summary>
Class PrepaidCardAmount_Data
    Public CardID As Integer = -1
    Public CardProductLevelID As Integer = -1
    Public MemberID As Integer
    Public MemberCode As String
    Public MemberFirstName As String
    Public MemberLastName As String
    Public CardNo As String = ""
    Public CardActivate As Boolean
    ''' <summary>
    ''' Assigning Nothing to a Date gives the type's default value, not a null.
    ''' </summary>
    Public CardExpireDate As Date = Nothing
    Public DepositAmount As Decimal
    Public CurrentPrepaidAmount As Decimal
    Public CanOnline As Boolean

    Public Shared Function NewPrepaidAmount(ByVal cardID As Integer,
                                            ByVal cardProductLevelID As Integer,
                                            ByVal memberID As Integer,
                                            ByVal memberCode As String,
                                            ByVal firstName As String,
                                            ByVal lastName As String,
                                            ByVal cardNo As String,
                                            ByVal cardActivate As Integer,
                                            ByVal expireDate As Date,
                                            ByVal depositAmount As Decimal,
                                            ByVal currentAmount As Decimal,
                                            ByVal canOnline As Boolean) As PrepaidCardAmount_Data

        Dim prepaidData As New PrepaidCardAmount_Data
        With prepaidData
            .CardID = cardID
            .CardProductLevelID = cardProductLevelID
            .MemberID = memberID
            .MemberCode = memberCode
            .MemberFirstName = firstName
            .MemberLastName = lastName
            .CardNo = cardNo
            ' The activation flag comes in as an Integer; 0 maps to False and any other value, for
            ' example 1 or -1, maps to True.
            If cardActivate = 0 Then
                .CardActivate = False
            Else
                .CardActivate = True
            End If
            .CardExpireDate = expireDate
            .DepositAmount = depositAmount
            .CurrentPrepaidAmount = currentAmount
            .CanOnline = canOnline
        End With
        Return prepaidData
    End Function

End Class

''' <summary>
''' Wraps a prepaid card for a top-up. CardInfo is created with the object, so it starts with the -1
''' card defaults. The wrapper starts as connected to HQ and not found in the database, with a
''' top-up amount of 0.
''' </summary>
Class PrepaidCardForTopup_Data
    Public CardInfo As New PrepaidCardAmount_Data
    Public IsConnectToHQ As Boolean = True
    Public IsExistInDB As Boolean = False
    Public TopupAmount As Decimal = 0
End Class
