' Replaces the POS maker's DLLPOSTypeClass library (status and type enums), which can't be had.
Namespace DLLPOSTypeClass

    Public Enum TransactionStatusType As Integer
        Close = 2
        DeleteBill = 3
        HoldBill = 9
    End Enum

    Public Enum RewardPointBaseOn As Integer
        Quantity = 1
        Product = 2
        Payment = 3
        FirstActivate = 4
    End Enum

    ' Same OrderDetail.OrderStatusID numbering as POSTypeClass.enumOrderStatus.
    Public Enum OrderStatusType As Integer
        Ready = 1
        Sold = 2
    End Enum

    Public Enum PayType As Integer
        RedeemPayment = 10
    End Enum

    Public Enum RedeemPointType As Integer
        Redeem_Product = 1
        Redeem_Discount = 2
        Redeem_Payment = 3
    End Enum

    Public Enum CouponVoucherType As Integer
        ReuseCoupon = 1
    End Enum

    Public Enum ProductSetType As Integer
        NormalProduct = 0
        CustomProductSet = 1
    End Enum

    Public Enum CalculateRewardStatus As Integer
        Wait = 0
    End Enum

End Namespace
