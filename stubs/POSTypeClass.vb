' Replaces the POS maker's POSTypeClass library (shared data classes and enums), which can't be had.
' Holds only the members the module calls.
Namespace POSTypeClass

    Public Class Data_TransactionDetail
        Public TransactionID As Integer
        Public ComputerID As Integer
        Public SaleDate As Date
        Public OrderList As New List(Of Data_OrderDetail)
        Public TransactionSummary As New Data_TransactionSummary
        Public TransactionDiscountDetail As New Data_TransactionDiscountDetail
        Public ReferenceNo As String = ""
    End Class

    Public Class Data_TransactionSummary
        Public fTotalRetailPrice As Decimal
        Public fDiscount_Summary As Decimal
        Public fGrandTotalPrice As Decimal
        Public fTotalProductAmount As Decimal
        Public ServiceCharge As New Data_ServiceCharge
    End Class

    Public Class Data_ServiceCharge
        Public fServiceChargePrice As Decimal
    End Class

    Public Class Data_TransactionDiscountDetail
        Public MemberDiscountID As Integer
    End Class

    Public Class Data_OrderDetail
        Public iProductID As Integer
        Public iOrderStatus As Integer
        Public fAmount As Decimal
    End Class

    Public Class PaymentDetail_Data
        Public PayTypeID As Integer
        Public PayPrice As Decimal
        Public RedeemID As Integer
        Public RedeemPoint As Decimal
        Public AfterRedeemPoint As Decimal
        Public RedeemPointPerUnit As Decimal
        Public RedeemPointPerPaymentAmount As Decimal
        Public RedeemMemberID As Integer
        Public RedeemTransactionID As Integer
        Public RedeemComputerID As Integer
        Public PaidBy As String = ""
        Public CardID As Integer
        Public CardProductLevelID As Integer
        Public EDCPayDetailID As Integer
        Public CreditCardNumber As String = ""
        Public CardCurrentAmountMoney As Decimal
        Public VAT As Decimal
        Public AuthorizeStaffID As Integer
        Public AuthorizeReason As String = ""

        ' Each Insert… replaces the line of the same pay type and key, or appends a new one; returns its index.
        Public Shared Function InsertOrUpdatePayByRedeemPointInList(ByRef list As List(Of PaymentDetail_Data), ByVal dtPayType As DataTable, ByVal payTypeIndex As Integer,
                ByVal payPrice As Decimal, ByVal redeemID As Integer, ByVal redeemPoint As Decimal, ByVal afterRedeemPoint As Decimal,
                ByVal pointPerUnit As Decimal, ByVal pointPerPayAmount As Decimal, ByVal memberID As Integer, ByVal redeemTransID As Integer,
                ByVal redeemComID As Integer, ByVal paidBy As String, ByVal vat As Decimal, ByVal authoStaffID As Integer, ByVal authoReason As String) As Integer
            Dim payTypeID As Integer = CInt(dtPayType.Rows(payTypeIndex)("PayTypeID"))
            If list Is Nothing Then list = New List(Of PaymentDetail_Data)
            Dim index As Integer = list.FindIndex(Function(p) p.PayTypeID = payTypeID AndAlso p.RedeemTransactionID = redeemTransID AndAlso p.RedeemComputerID = redeemComID)
            Dim item As PaymentDetail_Data = TakeLine(list, index)
            item.PayTypeID = payTypeID
            item.PayPrice = payPrice
            item.RedeemID = redeemID
            item.RedeemPoint = redeemPoint
            item.AfterRedeemPoint = afterRedeemPoint
            item.RedeemPointPerUnit = pointPerUnit
            item.RedeemPointPerPaymentAmount = pointPerPayAmount
            item.RedeemMemberID = memberID
            item.RedeemTransactionID = redeemTransID
            item.RedeemComputerID = redeemComID
            item.PaidBy = paidBy
            item.VAT = vat
            item.AuthorizeStaffID = authoStaffID
            item.AuthorizeReason = authoReason
            Return PutLine(list, index, item)
        End Function

        Public Shared Function InsertOrUpdatePayByPrepaidCardInList(ByRef list As List(Of PaymentDetail_Data), ByVal dtPayType As DataTable, ByVal payTypeIndex As Integer,
                ByVal payPrice As Decimal, ByVal cardID As Integer, ByVal cardLevelID As Integer, ByVal edcPayDetailID As Integer, ByVal cardNo As String,
                ByVal cardRemain As Decimal, ByVal vat As Decimal, ByVal authoStaffID As Integer, ByVal authoReason As String) As Integer
            Dim payTypeID As Integer = CInt(dtPayType.Rows(payTypeIndex)("PayTypeID"))
            If list Is Nothing Then list = New List(Of PaymentDetail_Data)
            Dim index As Integer = list.FindIndex(Function(p) p.PayTypeID = payTypeID AndAlso p.CardID = cardID AndAlso p.CardProductLevelID = cardLevelID AndAlso p.EDCPayDetailID = edcPayDetailID)
            Dim item As PaymentDetail_Data = TakeLine(list, index)
            item.PayTypeID = payTypeID
            item.PayPrice = payPrice
            item.CardID = cardID
            item.CardProductLevelID = cardLevelID
            item.EDCPayDetailID = edcPayDetailID
            item.CreditCardNumber = cardNo
            item.CardCurrentAmountMoney = cardRemain
            item.VAT = vat
            item.AuthorizeStaffID = authoStaffID
            item.AuthorizeReason = authoReason
            Return PutLine(list, index, item)
        End Function

        Public Shared Function InsertOrUpdatePayBySmartcardPrepaidDetailInList(ByRef list As List(Of PaymentDetail_Data), ByVal dtPayType As DataTable, ByVal payTypeIndex As Integer,
                ByVal payPrice As Decimal, ByVal cardID As Integer, ByVal cardLevelID As Integer, ByVal cardNo As String, ByVal cardRemain As Decimal,
                ByVal vat As Decimal, ByVal authoStaffID As Integer, ByVal authoReason As String) As Integer
            Return InsertOrUpdatePayByPrepaidCardInList(list, dtPayType, payTypeIndex, payPrice, cardID, cardLevelID, 0, cardNo, cardRemain, vat, authoStaffID, authoReason)
        End Function

        Private Shared Function TakeLine(ByVal list As List(Of PaymentDetail_Data), ByVal index As Integer) As PaymentDetail_Data
            If index >= 0 Then Return list(index)
            Return New PaymentDetail_Data
        End Function

        Private Shared Function PutLine(ByVal list As List(Of PaymentDetail_Data), ByVal index As Integer, ByVal item As PaymentDetail_Data) As Integer
            If index >= 0 Then Return index
            list.Add(item)
            Return list.Count - 1
        End Function
    End Class

    Public Class NextReceiptCouponVoucher_Data
        Public VoucherTypeID As Integer
        Public VoucherNo As String = ""
        Public TypeID As Integer
        Public ExpireDate As Date

        Public Shared Function NewNextReceiptCouponVoucher(ByVal voucherTypeID As Integer, ByVal voucherNo As String, ByVal typeID As Integer, ByVal expireDate As Date) As NextReceiptCouponVoucher_Data
            Dim item As New NextReceiptCouponVoucher_Data
            item.VoucherTypeID = voucherTypeID
            item.VoucherNo = voucherNo
            item.TypeID = typeID
            item.ExpireDate = expireDate
            Return item
        End Function
    End Class

    Public Class Data_POSAuthorize
        Public AuthorizeStaffID As Integer
        Public AuthorizeStaffCode As String = ""
        Public AuthorizeStaffFirstName As String = ""
        Public AuthorizeStaffLastName As String = ""
        Public ReasonID As String = ""
        Public ReasonText As String = ""
    End Class

    Public Class PrintReceiptOrder_Data
        Public Enum _PrintLineType As Integer
            LeftText = 1
            CenterText = 3
            ProductName_Amount = 4
            PointText = 5
            Line = 6
            DotLine = 8
            NoteText = 9
            ReceiptHeaderLogo = 10
            Amount_ProductName = 13
            BarCodeCenter = 14
            LeftRightAcrossPage = 19
        End Enum

        Public Enum _PrintFontType As Integer
            None = 0
            HeaderFont = 1
            TitleFont = 2
            DetailFont = 4
            ProductFont = 5
            ReceiptProductAndPaymentFont = 6
            FooterFont = 7
            HeaderVATHeadOfficeFont = 8
        End Enum

        Public LineType As _PrintLineType
        Public FontType As _PrintFontType
        Public LeftText As String = ""
        Public CenterText As String = ""
        Public RightText As String = ""
        Public NameText As String = ""
        Public IsUnderLine As Boolean

        Public Shared Function NewReceiptData(ByVal lineType As _PrintLineType, ByVal fontType As _PrintFontType, ByVal leftText As String,
                                              ByVal centerText As String, ByVal rightText As String) As PrintReceiptOrder_Data
            Dim item As New PrintReceiptOrder_Data
            item.LineType = lineType
            item.FontType = fontType
            item.LeftText = leftText
            item.CenterText = centerText
            item.RightText = rightText
            Return item
        End Function

        Public Shared Function GetStringProductNameAndAmountFor3ColumnAmountFirstFullName(ByVal amount As String, ByVal productName As String) As String
            Return amount & " " & productName
        End Function
    End Class

    Public Class HeaderLogo_Data
        Public HeaderLogo As System.Drawing.Image
    End Class

    Public Enum LockMemberField As Integer
        NoPwd = 0
    End Enum

    Public Enum RewardPoint3rdParty As Integer
        Ponta = 1
        PontaAPI = 2
    End Enum

    Public Enum ServiceChargeType As Integer
        Percent = 1
        FromNetAmount = 2
    End Enum

    Public Enum VATType As Integer
        VAT_PRICE_INCLUDE_VAT = 1
        VAT_PRICE_EXCLUDE_VAT = 2
    End Enum

    Public Enum enumPointType As Integer
        EarnPointFromOrderDetail = 1
        VoidPointFromVoidOrderDetail = 2
        UsePointFromRedeemPayment = 3
        VoidPointFromRedeemPayment = 4
        EditMemberPointByProgram = 5
    End Enum

    Public Enum enumPromotionProgramPropertyType As Integer
        ResetRewardPointType = 107
    End Enum

    Public Enum enumPointBaseOn As Integer
        Amount = 1
        OrderDetail = 2
        PayDetail = 3
    End Enum

    Public Enum enumOrderStatus As Integer
        Process = 1
        Pending = 2
        ChangeSKU = 3
        SpecialItem = 5
    End Enum

    Public Enum enumVAT As Integer
        AddVAT = VATType.VAT_PRICE_INCLUDE_VAT
    End Enum

    Public Enum enumCalRewardProductCalculateBase As Integer
        IncludeVAT = 0
        IncludeServiceChargeAndVAT = 1
        ExcludeServiceChargeAndVAT = 2
    End Enum

    Public Enum enumTransactionStatus As Integer
        ' A redeem payment or discount still in force on the open bill: the held status (9) it keeps until the bill is finalized.
        Active = 9
        Close = 2
        VoidFromSystem = 12
    End Enum

    Public Enum enumHasUseRedeemFeature As Integer
        YesCanUseRedeem = 1
    End Enum

    Public Enum enumOnlineStatus As Integer
        Offline = 0
        Online = 1
    End Enum

    Public Enum enumRedeemPoint_HistoryType As Integer
        RedeemFromPayment = 1
        RedeemFromDiscount = 2
    End Enum

    Public Enum enumIsForPayment As Integer
        ForPayment = 1
        ForDiscount = 2
    End Enum

    Public Enum enumCanVoidRedeemPointType As Integer
        VoidPayment = 1
        VoidDiscount = 2
    End Enum

    Public Enum enumAutoSetMemberToTransactionByRedeem As Integer
        YesAutoSet = 1
    End Enum

    Public Enum enumDBBoolean As Integer
        DBTrue = 1
    End Enum

    Public Enum enumYesOrNo As Integer
        No = 0
    End Enum

    Public Enum enumVoidPay As Integer
        NoVoidPay = 0
    End Enum

    Public Enum enumPOSErrorCode As Integer
        NotPass = 1
    End Enum

    Public Enum enumResetRewardPointType As Integer
        OnlyCanOverRemainingRewardPointWillReset = 0
        AllowedNegativePoint = 1
        AllowedFor2AndCanConfirmToAllowed3 = 2
    End Enum

    Public Enum enumPrepaidFeature As Integer
        UseOnline = 2
    End Enum

    Public Enum enumMemberPromotionPackageMode As Integer
        UseOnline = 2
    End Enum

    Public Enum enumSendMode As Integer
        SendPrepaidToWebService = 1
        SendPromotionPackageToWebService = 2
    End Enum

    Public Enum enumPayType As Integer
        SmartCardPayType = 9
    End Enum

    Public Enum enumAuthoPermission As Integer
        NoPermission = 0
    End Enum

    Public Enum enuPrepaidFeatureType As Integer
        Online = 2
    End Enum

    Public Enum enuPrepaidHistoryAction As Integer
        Pay = 2
    End Enum

End Namespace
