' Computes, records and reverses a shop's reward points and redeem points, and forwards
' prepaid-card and promotion-package work to their own modules. Earning starts at
' CalculateAndInsertRewardPoint, which builds a comma list of product IDs and hands off to
' CalculateAndInsertRewardPointProcess. That method loads the point settings for the sale date,
' shop and products, and prices each setting by order detail, by amount or by pay detail. It turns
' each price into points through CalculateRewardPointFromPrice, then writes a history row,
' per-level detail rows and the member summary. The other regions recalculate a date range, check
' and perform voids, gather print data, drive the redeem payment and discount dialogs and their
' finalizing, and clear held redeem rows at day end. Methods that receive a MySqlTransaction leave
' commit to the caller; methods that begin their own Serializable transaction commit or roll it
' back themselves.
Imports MySql.Data
Imports POSMySQL.POSControl
Imports POSTypeClass
Imports FrontUtil
Imports FrontUtil.clsUtilData
Imports pRoMiSeUtil.pRoMiSeUtil
Imports System.Windows.Forms
Imports POSRedeemPoint.clsRedeemPoint

''' <summary>
''' Every member is Shared and the class holds no fields. Unqualified settings such as
''' POSServiceCharge, POSServiceChargeType and POSHasOfflineMemberForReward are read from the
''' imported modules, so results depend on the shop data loaded there.
''' </summary>
Public Class POSRewardAndRedeemPoint

#Region "Calculate RewardPoint"

    ''' <summary>
    ''' Earns points for a sale still held in the front tables. It joins the ProductID of every
    ''' order line into one comma list and calls CalculateAndInsertRewardPointProcess with the
    ''' sale's totals and True for the front-table flag. Everything runs inside the caller's
    ''' transaction, and the caller commits. Returns the points earned; previousPoint and
    ''' transactionPoint come back through the ByRef arguments.
    ''' </summary>
    Public Shared Function CalculateAndInsertRewardPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                                         ByVal transDetail As Data_TransactionDetail, ByVal receiptNo As String, ByVal shopID As Integer, ByVal payPrice As Decimal, _
                                                         ByVal memberID As Integer, ByVal staffID As Integer, ByVal insertDateTime As String, ByVal insertFromComID As Integer, _
                                                         ByRef previousPoint As Decimal, ByRef transactionPoint As Decimal) As Decimal
        Dim groupOfProductID As String = ""
        ' Duplicate product IDs are kept. The list is used only to select the matching point
        ' settings, so repeats do no harm.
        For Each od As Data_OrderDetail In transDetail.OrderList
            groupOfProductID &= od.iProductID & ", "
        Next
        ' An order with no lines gives "-1", so the list passed on is never empty.
        If groupOfProductID = "" Then
            groupOfProductID = "-1"
        Else
            ' Drops the trailing ", ". For products 5 and 9 the text "5, 9, " has 6 characters;
            ' keeping the first 4 gives "5, 9".
            groupOfProductID = Mid(groupOfProductID, 1, Len(groupOfProductID) - 2)
        End If

        ' The retail price, summary discount, service charge and grand total from
        ' TransactionSummary are read only by the pay-detail base inside the process.
        Return CalculateAndInsertRewardPointProcess(dbUtil, conn, dbTrans, _
                                                 transDetail.TransactionID, transDetail.ComputerID, groupOfProductID, transDetail.SaleDate, receiptNo, shopID, payPrice, _
                                                 memberID, transDetail.TransactionSummary.fTotalRetailPrice, transDetail.TransactionSummary.fDiscount_Summary, transDetail.TransactionSummary.ServiceCharge.fServiceChargePrice, _
                                                 transDetail.TransactionSummary.fGrandTotalPrice, staffID, insertDateTime, insertFromComID, True, previousPoint, transactionPoint)
    End Function

    ''' <summary>
    ''' Runs the whole earning sequence for a front-table sale by itself: the same offline-member
    ''' check, settings lookup and three price bases as CalculateAndInsertRewardPointProcess. The
    ''' differences are that the amount base reads fAmount from transDetail.OrderList, the
    ''' pay-detail totals come from TransactionSummary, and the summary is always written in the
    ''' False-flag form. Afterwards every redeem history row of the transaction is stamped with this
    ''' receipt number. Writes through the caller's transaction and returns the points earned.
    ''' </summary>
    Public Shared Function CalculateAndInsertRewardPoint_Old(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                                         ByVal transDetail As Data_TransactionDetail, ByVal receiptNo As String, ByVal shopID As Integer, ByVal payPrice As Decimal, _
                                                         ByVal memberID As Integer, ByVal staffID As Integer, ByVal insertDateTime As String, ByVal insertFromComID As Integer, _
                                                         ByRef previousPoint As Decimal, ByRef transactionPoint As Decimal) As Decimal
        ' Cleared first so that every early Return below reports zero previous points and zero
        ' earned points.
        previousPoint = 0
        transactionPoint = 0

        'Check Offline Member
        Dim hasOfflineMember As Boolean
        Dim offlineMemberCode As String = ""
        ' A member ID of zero or below means no registered member. Points are still earned for an
        ' offline member code, but only when POSHasOfflineMemberForReward is on and a code was
        ' stored for this transaction.
        If memberID <= 0 Then
            If Not POSHasOfflineMemberForReward Then
                Return 0
            End If
            Dim dtOfflineMember As DataTable = RewardRedeemPointMySQL.GetOfflineMemberDataForCalculateRewardPoint(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID)
            If dtOfflineMember.Rows.Count = 0 Then
                Return 0
            End If
            ' Only the first offline-member row is used; extra rows are ignored.
            offlineMemberCode = dtOfflineMember.Rows(0)("MemberCode")
            hasOfflineMember = True
        Else
            hasOfflineMember = False
        End If

        ' Holds one entry per point setting that gets processed. The totals loop and the detail
        ' inserts both walk this list later.
        Dim arrayRewardData As New List(Of CalculateRewardPoint_Data)

        Dim saleDate As String = FormatDateForMySQL(transDetail.SaleDate)
        Dim groupOfProductID As String = ""
        For Each od As Data_OrderDetail In transDetail.OrderList
            groupOfProductID &= od.iProductID & ", "
        Next
        ' Unlike CalculateAndInsertRewardPoint, an empty order list leaves this string empty
        ' instead of "-1".
        If groupOfProductID <> "" Then
            groupOfProductID = Mid(groupOfProductID, 1, Len(groupOfProductID) - 2)
        End If

        Dim dtOrderDetail As New DataTable
        Dim dtPayDetail As New DataTable
        Dim dtDiscountDetail As New DataTable
        Dim dtOrderDetail_OtherCalculateBase As New DataTable
        Dim dtPayDetail_OtherPayCalculateBase As New DataTable
        ' Returns the settings that apply to the sale date, shop and products. The five tables
        ' created above go along with it and are read by the later passes:
        ' dtPayDetail_OtherPayCalculateBase gates the pay-detail pass, and
        ' dtOrderDetail_OtherCalculateBase lists the products whose price is taken out of it. This
        ' call must therefore come first.
        Dim dtPointSetting As DataTable = RewardRedeemPointMySQL.GetPointSettingValue(dbUtil, conn, dbTrans, saleDate, shopID, groupOfProductID, dtOrderDetail, dtPayDetail, dtPayDetail_OtherPayCalculateBase, dtDiscountDetail, dtOrderDetail_OtherCalculateBase)
        ' With no applicable setting there are no points and nothing is written, not even the
        ' receipt stamping on redeem history further down.
        If dtPointSetting.Rows.Count = 0 Then
            Return 0
        End If
        ' Column info for the two insert targets is fetched once and reused for every history row
        ' and detail row written below.
        Dim dtRewardPointHistoryTable As DataTable = POSDBSQLFront.POSUtilSQL.GetTableInfo(dbUtil, conn, dbTrans, "RewardPointHistory")
        Dim dtCalculatePointDetailTable As DataTable = POSDBSQLFront.POSUtilSQL.GetTableInfo(dbUtil, conn, dbTrans, "RewardPointCalculatePointDetail")

        'Check Can Calculate Point For This Transaction With No Use Point Transaction ( 1 With 1 )
        If POSThirdPartyRewardSystem = RewardPoint3rdParty.Ponta Then
            ' When the third-party reward system is in use, its check can refuse points for this
            ' transaction before anything is written.
            If Not RewardRedeemModule.Ponta_CanCalculateRewardPointForThisMember(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID, transDetail.SaleDate, shopID) Then
                Return 0
            End If
        End If

        ' An offline member has no member record, so NewCalculateRewardPoint receives an empty
        ' member table.
        Dim dtMemberDetail As DataTable
        If hasOfflineMember Then
            dtMemberDetail = New DataTable
        Else
            dtMemberDetail = RewardRedeemPointMySQL.GetMemberDetail(dbUtil, conn, dbTrans, memberID)
        End If


        Dim rewardData As New CalculateRewardPoint_Data
        Dim priceForCalculate As Decimal
        Dim totalPrice As Decimal
        Dim arrayRow() As DataRow

        'Calculate Price from Order Detail
        arrayRow = dtPointSetting.Select("PointBaseOn = " & enumPointBaseOn.OrderDetail)

        'Retrieve PriceForDeductPoint
        Dim priceForDeductPoint As Decimal
        ' The redeem-paid amount is loaded only when an order-detail setting exists, because only
        ' that pass uses it. It is then subtracted in full from each such setting's price.
        If arrayRow.Length > 0 Then
            priceForDeductPoint = RewardRedeemPointMySQL.GetTotalRedeemPayPriceForCalcualteRewardPoint(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID, True)
        Else
            priceForDeductPoint = 0
        End If

        ' Point settings arrive as one row per setting and product. The first unprocessed row of a
        ' setting builds its reward data; when that data has levels, every row with the same
        ' RewardSettingID is flagged AlreadyProcess and its ProductID is collected. Example: rows
        ' (setting 7, product 3), (7, 4), (8, 3) price setting 7 over "3, 4" and then setting 8
        ' over "3".
        For row As Integer = 0 To arrayRow.Count - 1
            If arrayRow(row)("AlreadyProcess") = 0 Then
                rewardData = CalculateRewardPoint_Data.NewCalculateRewardPoint(transDetail.TransactionID, transDetail.ComputerID, arrayRow(row), dtOrderDetail, _
                                                                                    transDetail.SaleDate, dtMemberDetail, dtPayDetail, dtDiscountDetail, hasOfflineMember)
                arrayRewardData.Add(rewardData)

                Dim calculateIncludeBonusProduct As Boolean
                ' Any failure while reading or comparing CalculateIncludeBonusProduct, such as a
                ' missing column, is treated as not including bonus products.
                Try
                    If arrayRow(row)("CalculateIncludeBonusProduct") = 1 Then
                        calculateIncludeBonusProduct = True
                    Else
                        calculateIncludeBonusProduct = False
                    End If
                Catch ex As Exception
                    calculateIncludeBonusProduct = False
                End Try

                ' With no levels, the rows are not flagged, so each row of that setting adds its
                ' own entry. Those entries have no levels and contribute nothing to the totals.
                If rewardData.CalculateDetailList.Count > 0 Then
                    groupOfProductID = ""
                    For item As Integer = 0 To arrayRow.Count - 1
                        If arrayRow(row)("RewardSettingID") = arrayRow(item)("RewardSettingID") Then
                            arrayRow(item)("AlreadyProcess") = 1
                            groupOfProductID &= arrayRow(item)("ProductID") & ", "
                        End If
                    Next

                    ' A skipped setting is priced at zero. CalculateRewardPointFromPrice also
                    ' leaves a skipped setting untouched, so its entry earns nothing.
                    If rewardData.IsSkipCalculateData = False Then
                        groupOfProductID = Mid(groupOfProductID, 1, Len(groupOfProductID) - 2)
                        ' Reads the order lines for this setting's products only, through the
                        ' caller's transaction.
                        Dim dtTransactionDetailRemovedBonusProduct As DataTable = RewardRedeemPointMySQL.GetOrderDetailForCalcualteRewardPoint(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID, groupOfProductID, True)

                        priceForCalculate = 0
                        Dim totalPriceBeforeServiceChargeAndVAt As Decimal = 0
                        For b As Integer = 0 To dtTransactionDetailRemovedBonusProduct.Rows.Count - 1
                            ' ChangeSKU lines count only when the setting includes bonus products.
                            ' Lines of any other status always count, adding SalePrice to the
                            ' price and TotalPrice to the total before service charge.
                            Select Case dtTransactionDetailRemovedBonusProduct.Rows(b)("OrderStatusID")
                                Case enumOrderStatus.ChangeSKU
                                    If calculateIncludeBonusProduct Then
                                        priceForCalculate += dtTransactionDetailRemovedBonusProduct.Rows(b)("SalePrice")
                                        totalPriceBeforeServiceChargeAndVAt += dtTransactionDetailRemovedBonusProduct.Rows(b)("TotalPrice")
                                    End If

                                Case Else
                                    priceForCalculate += dtTransactionDetailRemovedBonusProduct.Rows(b)("SalePrice")
                                    totalPriceBeforeServiceChargeAndVAt += dtTransactionDetailRemovedBonusProduct.Rows(b)("TotalPrice")
                            End Select
                        Next

                        ' Service charge is added only when the setting's flag is 1 and the shop
                        ' charge is non-zero. The percent type adds that percent of the summed
                        ' SalePrice; the other type adds the same percent of the summed
                        ' TotalPrice. Example: SalePrice 200 with a charge of 10 gives 220; with
                        ' TotalPrice 180 and the other type it gives 218.
                        If arrayRow(row)("CalculateIncludeServiceCharge") = 1 And POSServiceCharge <> 0 Then
                            If POSServiceChargeType = POSTypeClass.ServiceChargeType.Percent Then
                                priceForCalculate += ((priceForCalculate * POSServiceCharge) / 100)
                            Else
                                priceForCalculate += ((totalPriceBeforeServiceChargeAndVAt * POSServiceCharge) / 100)
                            End If
                        End If
                    Else
                        priceForCalculate = 0
                    End If

                    'Deduct Price and Increase of Redeem Payment
                    priceForCalculate -= priceForDeductPoint
                    ' The redeem-paid amount can exceed the price. Example: 150 less 200 is held
                    ' at 0, so no negative points arise.
                    If priceForCalculate < 0 Then priceForCalculate = 0

                    ' Fills the level points of rewardData in place; the entry already sits in
                    ' arrayRewardData.
                    CalculateRewardPointFromPrice(rewardData, priceForCalculate)
                End If
            End If
        Next

        'Calculate Price from Order Detail By Amount
        arrayRow = dtPointSetting.Select("PointBaseOn = " & enumPointBaseOn.Amount)
        ' Amount-based settings are grouped the same way, but their rows are flagged whether or
        ' not levels exist. The price is the sum of fAmount over order lines whose product appears
        ' in any row of the setting. Process, SpecialItem and Pending lines count, ChangeSKU lines
        ' count only with the bonus flag, and lines of other statuses never count. No redeem
        ' deduction or service charge applies to this base.
        For row As Integer = 0 To arrayRow.Count - 1
            If arrayRow(row)("AlreadyProcess") = 0 Then
                rewardData = CalculateRewardPoint_Data.NewCalculateRewardPoint(transDetail.TransactionID, transDetail.ComputerID, arrayRow(row), dtOrderDetail, _
                                                                                    transDetail.SaleDate, dtMemberDetail, dtPayDetail, dtDiscountDetail, hasOfflineMember)
                arrayRewardData.Add(rewardData)

                Dim calculateIncludeBonusProduct As Boolean
                Try
                    If arrayRow(row)("CalculateIncludeBonusProduct") = 1 Then
                        calculateIncludeBonusProduct = True
                    Else
                        calculateIncludeBonusProduct = False
                    End If
                Catch ex As Exception
                    calculateIncludeBonusProduct = False
                End Try

                priceForCalculate = 0
                For item As Integer = 0 To arrayRow.Count - 1
                    If arrayRow(row)("RewardSettingID") = arrayRow(item)("RewardSettingID") Then
                        arrayRow(item)("AlreadyProcess") = 1

                        For Each od As Data_OrderDetail In transDetail.OrderList
                            If od.iProductID = arrayRow(item)("ProductID") Then
                                Select Case od.iOrderStatus
                                    Case enumOrderStatus.ChangeSKU
                                        If calculateIncludeBonusProduct Then
                                            priceForCalculate += od.fAmount
                                        End If
                                    Case enumOrderStatus.Process, enumOrderStatus.SpecialItem, enumOrderStatus.Pending
                                        priceForCalculate += od.fAmount
                                End Select
                            End If
                        Next
                    End If
                Next

                CalculateRewardPointFromPrice(rewardData, priceForCalculate)
            End If
        Next

        'Calculate Price from Pay Detail
        arrayRow = dtPointSetting.Select("PointBaseOn = " & enumPointBaseOn.PayDetail)
        ' The pay-detail pass runs only when such settings exist and at least one setting has pay
        ' types listed. All settings share one payment query.
        If arrayRow.Length <> 0 And dtPayDetail_OtherPayCalculateBase.Rows.Count > 0 Then
            Dim dtPayDetailForCalculatePoint As DataTable = RewardRedeemPointMySQL.GetPayDetailForCalcualteRewardPoint(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID, True)
            Dim payDeatilArrayRow() As DataRow
            Dim productArrayRow() As DataRow
            For row As Integer = 0 To arrayRow.Count - 1
                ' These are the pay types listed for this setting; payments of any other type are
                ' removed from the price below. A setting with no listed types is flagged and
                ' skipped.
                payDeatilArrayRow = dtPayDetail_OtherPayCalculateBase.Select("RewardSettingID = " & arrayRow(row)("RewardSettingID"))
                If payDeatilArrayRow.Length = 0 Then
                    arrayRow(row)("AlreadyProcess") = 1
                End If

                If arrayRow(row)("AlreadyProcess") = 0 Then
                    rewardData = CalculateRewardPoint_Data.NewCalculateRewardPoint(transDetail.TransactionID, transDetail.ComputerID, arrayRow(row), dtOrderDetail, _
                                                                                        transDetail.SaleDate, dtMemberDetail, dtPayDetail, dtDiscountDetail, hasOfflineMember)
                    arrayRewardData.Add(rewardData)

                    'Calculate Price
                    Select Case arrayRow(row)("CalculateIncludeServiceCharge")
                        Case 0 'ไม่รวม Service Charge แต่รวม VAT
                            ' The base price depends on CalculateIncludeServiceCharge: 0 takes the
                            ' grand total less the service charge, 2 takes the retail price less
                            ' the summary discount, and 1 or any other value takes the grand
                            ' total.
                            priceForCalculate = transDetail.TransactionSummary.fGrandTotalPrice - transDetail.TransactionSummary.ServiceCharge.fServiceChargePrice
                        Case 1 'รวม Service Charge และ VAT
                            priceForCalculate = transDetail.TransactionSummary.fGrandTotalPrice
                        Case 2 '-Service Charge + VAT
                            priceForCalculate = transDetail.TransactionSummary.fTotalRetailPrice - transDetail.TransactionSummary.fDiscount_Summary
                        Case Else 'รวม Service Charge และ VAT
                            priceForCalculate = transDetail.TransactionSummary.fGrandTotalPrice

                    End Select

                    ' The product rows of this setting in dtOrderDetail_OtherCalculateBase are
                    ' summed by SalePrice, and that sum is taken out of the base price.
                    If dtOrderDetail_OtherCalculateBase.Rows.Count <> 0 Then
                        productArrayRow = dtOrderDetail_OtherCalculateBase.Select("RewardSettingID = " & arrayRow(row)("RewardSettingID"))

                        groupOfProductID = ""
                        For item As Integer = 0 To productArrayRow.GetUpperBound(0)
                            groupOfProductID &= productArrayRow(item)("ProductID") & ", "
                        Next

                        If groupOfProductID <> "" Then
                            groupOfProductID = Mid(groupOfProductID, 1, Len(groupOfProductID) - 2)

                            Dim dtOrderDetail_RemoveOtherPaymentByCalculateBase As DataTable = RewardRedeemPointMySQL.GetOrderDetailForCalcualteRewardPoint(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID, groupOfProductID, True)
                            Dim totalPriceBeforeServiceChargeAndVAt As Decimal = 0
                            For j As Integer = 0 To dtOrderDetail_RemoveOtherPaymentByCalculateBase.Rows.Count - 1
                                totalPriceBeforeServiceChargeAndVAt += dtOrderDetail_RemoveOtherPaymentByCalculateBase.Rows(j)("SalePrice")
                                Select Case dtOrderDetail_RemoveOtherPaymentByCalculateBase.Rows(j)("VATType")
                                    Case enumVAT.AddVAT
                                        totalPrice += CalculateProductVAT(dtOrderDetail_RemoveOtherPaymentByCalculateBase.Rows(j)("SalePrice"), POSShopVAT)
                                End Select
                            Next
                            priceForCalculate -= totalPriceBeforeServiceChargeAndVAt
                        End If

                    End If


                    'Remove Other Pay By Amount
                    Dim isMatchOtherPayAmount As Boolean
                    Dim smartCardType As Integer
                    ' Each payment's type is its SmartCardType when that is non-zero, otherwise
                    ' its PayTypeID. A payment matching none of the setting's listed types is
                    ' subtracted. Example: a grand total of 1000, paid 600 by a listed type and
                    ' 400 by an unlisted one, leaves 600.
                    For j As Integer = 0 To dtPayDetailForCalculatePoint.Rows.Count - 1
                        isMatchOtherPayAmount = False
                        For item As Integer = 0 To payDeatilArrayRow.GetUpperBound(0)
                            If dtPayDetailForCalculatePoint.Rows(j)("SmartCardType") <> 0 Then
                                smartCardType = dtPayDetailForCalculatePoint.Rows(j)("SmartCardType")
                            Else
                                smartCardType = dtPayDetailForCalculatePoint.Rows(j)("PayTypeID")
                            End If

                            If smartCardType = payDeatilArrayRow(item)("PayTypeID") Then
                                isMatchOtherPayAmount = True
                            End If
                        Next

                        If Not isMatchOtherPayAmount Then
                            priceForCalculate -= dtPayDetailForCalculatePoint.Rows(j)("Amount")
                        End If
                    Next

                    ' Clamped at zero before conversion, because the deductions can exceed the
                    ' base.
                    If priceForCalculate < 0 Then priceForCalculate = 0

                    CalculateRewardPointFromPrice(rewardData, priceForCalculate)
                End If
            Next
        End If

        ' Sums the points and the priced amounts over every level of every entry. totalPrice goes
        ' into the history row.
        totalPrice = 0
        Dim totalCalculatePoint As Decimal = 0
        For Each rewardR As CalculateRewardPoint_Data In arrayRewardData
            For Each rewardD As RewardPointLevel_Data In rewardR.CalculateDetailList
                totalCalculatePoint += rewardD.CalculatePoint
                totalPrice += rewardD.PriceForCalculatePoint
            Next
        Next


        'Insert Reward Point History and Current Point
        Dim currentPoint As Decimal
        ' The balance before this sale. An offline member has no stored balance, so it is 0.
        If hasOfflineMember = False Then
            currentPoint = RewardRedeemPointMySQL.MemberTotalRewardPoint(dbUtil, conn, dbTrans, memberID)
        Else
            currentPoint = 0
        End If

        Dim sFromOfflineMemberCode As String
        ' History, detail rows and summary are written only when some points were earned. The
        ' redeem receipt stamping further down runs either way.
        If totalCalculatePoint > 0 Then
            If offlineMemberCode = "" Then
                sFromOfflineMemberCode = ""
            Else
                ' For an offline member, the history note carries the code, and memberID becomes
                ' -1 for both the history row and the summary.
                sFromOfflineMemberCode = "From Offline Member Code : " & offlineMemberCode
                memberID = -1
            End If

            ' Returns the new history ID, which is used to link the offline-member record when
            ' there is one.
            Dim pointHistoryID As String = RewardRedeemPointMySQL.InsertRewardPointHistoryIntoDatabase(dbUtil, conn, dbTrans, dtRewardPointHistoryTable, insertFromComID, _
                                                                                                       transDetail.TransactionID, transDetail.ComputerID, enumPointType.EarnPointFromOrderDetail, shopID, _
                                                                                                       clsUtilData.POSShopProperty("ProductLevelCode"), clsUtilData.POSShopProperty("ProductLevelName"), clsUtilData.POSBrandID, _
                                                                                                       receiptNo, payPrice, totalPrice, currentPoint, totalCalculatePoint, _
                                                                                                       transDetail.SaleDate, memberID, staffID, insertDateTime, sFromOfflineMemberCode)
            If hasOfflineMember Then
                RewardRedeemPointMySQL.UpdateRewardPointHistoryIDInOfflineMember(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID, pointHistoryID)
            End If

            ' The rounding mode is stored on each detail row as 1 or 0, taken from its setting.
            Dim isRoundingup As Integer

            For Each rewardR As CalculateRewardPoint_Data In arrayRewardData
                If rewardR.IsRoundingUp Then
                    isRoundingup = 1
                Else
                    isRoundingup = 0
                End If

                Dim memberBirthdayDate As String
                For Each rewardD As RewardPointLevel_Data In rewardR.CalculateDetailList
                    If rewardD.CalculatePoint <> 0 Then
                        ' Date.MinValue marks a level with no birthday date. In that case the
                        ' literal text NULL is passed instead of a formatted date.
                        If rewardD.ForMemberBirthDay <> Date.MinValue Then
                            memberBirthdayDate = FormatDateForMySQL(rewardD.ForMemberBirthDay)
                        Else
                            memberBirthdayDate = "NULL"
                        End If

                        ' Only levels that earned points get a detail row.
                        RewardRedeemPointMySQL.InsertRewardPointCalculateDetailIntoDatabase(dbUtil, conn, dbTrans, dtCalculatePointDetailTable, _
                                                                                            transDetail.TransactionID, transDetail.ComputerID, _
                                                                                            rewardR.RewardSettingID, rewardD.LevelID, rewardD.CalculatePrice, rewardD.PerPoint, rewardR.PointBaseOn, _
                                                                                            rewardD.PriceForCalculatePoint, isRoundingup, rewardD.CalculatePoint, rewardD.SpecialSettingID, memberBirthdayDate)
                    End If
                Next
            Next

            ' The summary receives only this sale's points in the False-flag form; this method
            ' never consults the external point link.
            RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(dbUtil, conn, dbTrans, totalCalculatePoint, memberID, insertDateTime, False)

        End If

        'InsertPaid Full Amount By Point to Reward Point History
        Dim redeemTransactionList As DataTable = RewardRedeemPointMySQL.GetRewardPointHistoryFromRedeemPaymentOrDiscountForThisTransaction(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID)
        ' Each redeem-payment or redeem-discount history row of this transaction gets the receipt
        ' text "<receiptNo> : <its ReceiptNumber>", for example "R001 : RD55".
        If redeemTransactionList.Rows.Count <> 0 Then
            For i As Integer = 0 To redeemTransactionList.Rows.Count - 1
                sFromOfflineMemberCode = receiptNo & " : " & redeemTransactionList.Rows(i)("ReceiptNumber")
                RewardRedeemPointMySQL.UpdateReceiptNoInRewardPointHistory(dbUtil, conn, dbTrans, redeemTransactionList.Rows(i)("HistoryID"), redeemTransactionList.Rows(i)("HistoryComputerID"), sFromOfflineMemberCode)
            Next
        End If

        'Return
        previousPoint = currentPoint
        ' previousPoint is the balance read before this sale; transactionPoint and the return
        ' value are the points just earned.
        transactionPoint = totalCalculatePoint
        Return totalCalculatePoint
    End Function

    ''' <summary>
    ''' Earns points for a transaction that is already paid, with the product list and totals
    ''' supplied by the caller. It calls the shared process with False for the front-table flag, so
    ''' the source queries receive False and the history note reads "Calculate From Paid
    ''' Transaction".
    ''' </summary>
    Public Shared Function CalculateAndInsertRewardPointFromPaidTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                                                           ByVal transID As Integer, ByVal transComID As Integer, ByVal groupOfProductID As String, ByVal transSaleDate As Date, _
                                                                           ByVal receiptNo As String, ByVal shopID As Integer, ByVal payPrice As Decimal, _
                                                                           ByVal memberID As Integer, ByVal totalRetailPrice As Decimal, ByVal discountPrice As Decimal, ByVal serviceCharge As Decimal, ByVal grandTotalPrice As Decimal, _
                                                                           ByVal staffID As Integer, ByVal insertDateTime As String, ByVal insertFromComID As Integer, ByVal fromFrontTable As Boolean, _
                                                                           ByRef previousPoint As Decimal, ByRef transactionPoint As Decimal) As Decimal

        Return CalculateAndInsertRewardPointProcess(dbUtil, conn, dbTrans, _
                                                    transID, transComID, groupOfProductID, transSaleDate, receiptNo, shopID, payPrice, memberID, totalRetailPrice, discountPrice, serviceCharge, grandTotalPrice, _
                                                    staffID, insertDateTime, insertFromComID, False, previousPoint, transactionPoint)
    End Function

    ''' <summary>
    ''' Core earning sequence shared by both public entry points. It resets the outputs, resolves
    ''' the member or offline member, loads settings for groupOfProductID and applies the
    ''' third-party check. It then prices each setting by order detail, by amount and by pay detail,
    ''' converts each price into points and totals them. Only when the total is positive does it
    ''' sync with the external point link and write the history row, one detail row per earning
    ''' level and the member summary. Uses the caller's transaction throughout and never commits or
    ''' rolls back; returns the total points.
    ''' </summary>
    Private Shared Function CalculateAndInsertRewardPointProcess(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                                      ByVal transID As Integer, ByVal transComID As Integer, ByVal groupOfProductID As String, ByVal transSaleDate As Date, _
                                                      ByVal receiptNo As String, ByVal shopID As Integer, ByVal payPrice As Decimal, _
                                                      ByVal memberID As Integer, ByVal totalRetailPrice As Decimal, ByVal discountPrice As Decimal, ByVal serviceCharge As Decimal, ByVal grandTotalPrice As Decimal, _
                                                      ByVal staffID As Integer, ByVal insertDateTime As String, ByVal insertFromComID As Integer, ByVal fromFrontTable As Boolean, _
                                                      ByRef previousPoint As Decimal, ByRef transactionPoint As Decimal) As Decimal
        previousPoint = 0
        transactionPoint = 0

        'Check Offline Member
        Dim hasOfflineMember As Boolean
        Dim offlineMemberCode As String = ""
        ' Receives the external service's transaction ID when a send succeeds; it is appended to
        ' the history note.
        Dim iNetLoga_PointID As String = ""
        If memberID <= 0 Then
            If Not POSHasOfflineMemberForReward Then
                Return 0
            End If
            Dim dtOfflineMember As DataTable = RewardRedeemPointMySQL.GetOfflineMemberDataForCalculateRewardPoint(dbUtil, conn, dbTrans, transID, transComID)
            If dtOfflineMember.Rows.Count = 0 Then
                Return 0
            End If
            offlineMemberCode = dtOfflineMember.Rows(0)("MemberCode")
            hasOfflineMember = True
        Else
            hasOfflineMember = False
        End If

        Dim arrayRewardData As New List(Of CalculateRewardPoint_Data)

        Dim saleDate As String = FormatDateForMySQL(transSaleDate)

        ' The caller's list is kept in its own variable because groupOfProductID is rebuilt for
        ' each setting below.
        Dim groupOfProductID_Order As String = groupOfProductID

        Dim dtOrderDetail As New DataTable
        Dim dtPayDetail As New DataTable
        Dim dtDiscountDetail As New DataTable
        Dim dtOrderDetail_OtherCalculateBase As New DataTable
        Dim dtPayDetail_OtherPayCalculateBase As New DataTable
        ' Same settings lookup as the front-table variant. The five tables passed with it are read
        ' by the later passes, so this call must run first.
        Dim dtPointSetting As DataTable = RewardRedeemPointMySQL.GetPointSettingValue(dbUtil, conn, dbTrans, saleDate, shopID, groupOfProductID_Order, dtOrderDetail, dtPayDetail, dtPayDetail_OtherPayCalculateBase, dtDiscountDetail, dtOrderDetail_OtherCalculateBase)
        If dtPointSetting.Rows.Count = 0 Then
            Return 0
        End If
        Dim dtRewardPointHistoryTable As DataTable = POSDBSQLFront.POSUtilSQL.GetTableInfo(dbUtil, conn, dbTrans, "RewardPointHistory")
        Dim dtCalculatePointDetailTable As DataTable = POSDBSQLFront.POSUtilSQL.GetTableInfo(dbUtil, conn, dbTrans, "RewardPointCalculatePointDetail")

        'Check Can Calculate Point For This Transaction With No Use Point Transaction ( 1 With 1 )
        If POSThirdPartyRewardSystem = RewardPoint3rdParty.Ponta Then
            If Not RewardRedeemModule.Ponta_CanCalculateRewardPointForThisMember(dbUtil, conn, dbTrans, transID, transComID, transSaleDate, shopID) Then
                Return 0
            End If
        End If

        Dim dtMemberDetail As DataTable
        If hasOfflineMember Then
            dtMemberDetail = New DataTable
        Else
            dtMemberDetail = RewardRedeemPointMySQL.GetMemberDetail(dbUtil, conn, dbTrans, memberID)
        End If

        Dim rewardData As New CalculateRewardPoint_Data
        Dim priceForCalculate As Decimal
        Dim arrayRow() As DataRow

        'Calculate Price from Order Detail
        arrayRow = dtPointSetting.Select("PointBaseOn = " & enumPointBaseOn.OrderDetail)

        'Retrieve PriceForDeductPoint
        Dim priceForDeductPoint As Decimal
        If arrayRow.Length > 0 Then
            ' fromFrontTable goes to every source query that accepts it, so all transaction reads
            ' in this run use the same set of tables.
            priceForDeductPoint = RewardRedeemPointMySQL.GetTotalRedeemPayPriceForCalcualteRewardPoint(dbUtil, conn, dbTrans, transID, transComID, fromFrontTable)
        Else
            priceForDeductPoint = 0
        End If

        ' Grouping and pricing follow the front-table variant. The first unprocessed row of each
        ' RewardSettingID builds the entry, and when it has levels its rows are flagged and their
        ' products collected. Bonus lines count by the setting's flag, service charge is optional,
        ' and finally the redeem-paid amount is subtracted and the result clamped at zero.
        For row As Integer = 0 To arrayRow.Count - 1
            If arrayRow(row)("AlreadyProcess") = 0 Then
                rewardData = CalculateRewardPoint_Data.NewCalculateRewardPoint(transID, transComID, arrayRow(row), dtOrderDetail, _
                                                                                    transSaleDate, dtMemberDetail, dtPayDetail, dtDiscountDetail, hasOfflineMember)
                arrayRewardData.Add(rewardData)

                Dim calculateIncludeBonusProduct As Boolean
                Try
                    If arrayRow(row)("CalculateIncludeBonusProduct") = 1 Then
                        calculateIncludeBonusProduct = True
                    Else
                        calculateIncludeBonusProduct = False
                    End If
                Catch ex As Exception
                    calculateIncludeBonusProduct = False
                End Try

                If rewardData.CalculateDetailList.Count > 0 Then
                    groupOfProductID = ""
                    For item As Integer = 0 To arrayRow.Count - 1
                        If arrayRow(row)("RewardSettingID") = arrayRow(item)("RewardSettingID") Then
                            arrayRow(item)("AlreadyProcess") = 1
                            groupOfProductID &= arrayRow(item)("ProductID") & ", "
                        End If
                    Next

                    If rewardData.IsSkipCalculateData = False Then
                        ' The current row always matches itself, so the list holds at least one ID
                        ' before the trailing ", " is cut off.
                        groupOfProductID = Mid(groupOfProductID, 1, Len(groupOfProductID) - 2)
                        Dim dtTransactionDetailRemovedBonusProduct As DataTable = RewardRedeemPointMySQL.GetOrderDetailForCalcualteRewardPoint(dbUtil, conn, dbTrans, transID, transComID, groupOfProductID, fromFrontTable)

                        priceForCalculate = 0
                        Dim totalPriceBeforeServiceChargeAndVAt As Decimal = 0
                        For b As Integer = 0 To dtTransactionDetailRemovedBonusProduct.Rows.Count - 1
                            ' ChangeSKU lines need the bonus flag; every other status counts
                            ' toward both running totals.
                            Select Case dtTransactionDetailRemovedBonusProduct.Rows(b)("OrderStatusID")
                                Case enumOrderStatus.ChangeSKU
                                    If calculateIncludeBonusProduct Then
                                        priceForCalculate += dtTransactionDetailRemovedBonusProduct.Rows(b)("SalePrice")
                                        totalPriceBeforeServiceChargeAndVAt += dtTransactionDetailRemovedBonusProduct.Rows(b)("TotalPrice")
                                    End If
                                Case Else
                                    priceForCalculate += dtTransactionDetailRemovedBonusProduct.Rows(b)("SalePrice")
                                    totalPriceBeforeServiceChargeAndVAt += dtTransactionDetailRemovedBonusProduct.Rows(b)("TotalPrice")
                            End Select
                        Next

                        ' Example: a summed SalePrice of 200 with a percent charge of 10 becomes
                        ' 220. With the other charge type and a summed TotalPrice of 180, it
                        ' becomes 218.
                        If arrayRow(row)("CalculateIncludeServiceCharge") = 1 And POSServiceCharge <> 0 Then
                            If POSServiceChargeType = POSTypeClass.ServiceChargeType.Percent Then
                                priceForCalculate += ((priceForCalculate * POSServiceCharge) / 100)
                            Else
                                priceForCalculate += ((totalPriceBeforeServiceChargeAndVAt * POSServiceCharge) / 100)
                            End If
                        End If
                    Else
                        priceForCalculate = 0
                    End If

                    'Deduct Price and Increase of Redeem Payment
                    priceForCalculate -= priceForDeductPoint
                    ' Example: a price of 150 less a redeem-paid amount of 200 is held at 0.
                    If priceForCalculate < 0 Then priceForCalculate = 0

                    CalculateRewardPointFromPrice(rewardData, priceForCalculate)
                End If
            End If
        Next


        'Calculate Price from Order Detail By Amount
        arrayRow = dtPointSetting.Select("PointBaseOn = " & enumPointBaseOn.Amount)
        If arrayRow.Length > 0 Then
            ' The order lines for the amount base come from one query that has an Amount column,
            ' and it is run only when amount-based settings exist.
            Dim dtOrderDetailByAmount As DataTable = RewardRedeemPointMySQL.GetOrderDetailForCalcualteRewardPointByAmount(dbUtil, conn, dbTrans, transID, transComID, fromFrontTable)
            For row As Integer = 0 To arrayRow.Count - 1
                If arrayRow(row)("AlreadyProcess") = 0 Then
                    rewardData = CalculateRewardPoint_Data.NewCalculateRewardPoint(transID, transComID, arrayRow(row), dtOrderDetail, _
                                                                                        transSaleDate, dtMemberDetail, dtPayDetail, dtDiscountDetail, hasOfflineMember)
                    arrayRewardData.Add(rewardData)

                    Dim calculateIncludeBonusProduct As Boolean
                    Try
                        If arrayRow(row)("CalculateIncludeBonusProduct") = 1 Then
                            calculateIncludeBonusProduct = True
                        Else
                            calculateIncludeBonusProduct = False
                        End If
                    Catch ex As Exception
                        calculateIncludeBonusProduct = False
                    End Try

                    priceForCalculate = 0
                    ' The setting's rows are flagged whether or not levels exist. Lines of the
                    ' setting's products add their Amount for Process, SpecialItem and Pending,
                    ' and ChangeSKU lines add it only with the bonus flag. No redeem deduction or
                    ' service charge applies to this base.
                    For item As Integer = 0 To arrayRow.Count - 1
                        If arrayRow(row)("RewardSettingID") = arrayRow(item)("RewardSettingID") Then
                            arrayRow(item)("AlreadyProcess") = 1

                            For j As Integer = 0 To dtOrderDetailByAmount.Rows.Count - 1
                                If dtOrderDetailByAmount.Rows(j)("ProductID") = arrayRow(item)("ProductID") Then
                                    Select Case dtOrderDetailByAmount.Rows(j)("OrderStatusID")
                                        Case enumOrderStatus.ChangeSKU
                                            If calculateIncludeBonusProduct Then
                                                priceForCalculate += dtOrderDetailByAmount.Rows(j)("Amount")
                                            End If
                                        Case enumOrderStatus.Process, enumOrderStatus.SpecialItem, enumOrderStatus.Pending
                                            priceForCalculate += dtOrderDetailByAmount.Rows(j)("Amount")
                                    End Select
                                End If
                            Next
                        End If
                    Next

                    CalculateRewardPointFromPrice(rewardData, priceForCalculate)
                End If
            Next
        End If


        'Calculate Price from Pay Detail
        arrayRow = dtPointSetting.Select("PointBaseOn = " & enumPointBaseOn.PayDetail)
        ' Runs only when pay-detail settings exist and at least one setting has pay types listed;
        ' a single payment query serves every setting.
        If arrayRow.Length <> 0 And dtPayDetail_OtherPayCalculateBase.Rows.Count > 0 Then
            Dim dtPayDetailForCalculatePoint As DataTable = RewardRedeemPointMySQL.GetPayDetailForCalcualteRewardPoint(dbUtil, conn, dbTrans, transID, transComID, fromFrontTable)
            Dim payDeatilArrayRow() As DataRow
            Dim productArrayRow() As DataRow
            For row As Integer = 0 To arrayRow.Count - 1
                payDeatilArrayRow = dtPayDetail_OtherPayCalculateBase.Select("RewardSettingID = " & arrayRow(row)("RewardSettingID"))
                If payDeatilArrayRow.Length = 0 Then
                    ' A setting with no listed pay types is flagged here and earns nothing from
                    ' this base.
                    arrayRow(row)("AlreadyProcess") = 1
                End If

                If arrayRow(row)("AlreadyProcess") = 0 Then
                    rewardData = CalculateRewardPoint_Data.NewCalculateRewardPoint(transID, transComID, arrayRow(row), dtOrderDetail, _
                                                                                        transSaleDate, dtMemberDetail, dtPayDetail, dtDiscountDetail, hasOfflineMember)
                    arrayRewardData.Add(rewardData)

                    'Calculate Price
                    Select Case arrayRow(row)("CalculateIncludeServiceCharge")
                        Case 0 'ไม่รวม Service Charge แต่รวม VAT
                            ' 0 takes the grand total less the service charge, 2 takes the retail
                            ' price less the discount, and 1 or any other value takes the grand
                            ' total.
                            priceForCalculate = grandTotalPrice - serviceCharge
                        Case 1 'รวม Service Charge และ VAT
                            priceForCalculate = grandTotalPrice
                        Case 2 '-Service Charge + VAT
                            priceForCalculate = totalRetailPrice - discountPrice
                        Case Else 'รวม Service Charge และ VAT
                            priceForCalculate = grandTotalPrice
                    End Select

                    ' The products listed for this setting in dtOrderDetail_OtherCalculateBase are
                    ' priced line by line, and their total is taken out of the base.
                    If dtOrderDetail_OtherCalculateBase.Rows.Count <> 0 Then
                        productArrayRow = dtOrderDetail_OtherCalculateBase.Select("RewardSettingID = " & arrayRow(row)("RewardSettingID"))

                        groupOfProductID = ""
                        For item As Integer = 0 To productArrayRow.Length - 1
                            groupOfProductID &= productArrayRow(item)("ProductID") & ", "
                        Next

                        If groupOfProductID <> "" Then
                            groupOfProductID = Mid(groupOfProductID, 1, Len(groupOfProductID) - 2)

                            Dim dtOrderDetail_RemoveOtherPaymentByCalculateBase As DataTable = RewardRedeemPointMySQL.GetOrderDetailForCalcualteRewardPoint(dbUtil, conn, dbTrans, transID, transComID, groupOfProductID, fromFrontTable)
                            ' Full transaction detail for the split helper below; it is read again
                            ' for every setting that has excluded products.
                            Dim dtTransactionDetail As DataTable = POSDBSQLFront.POSManageTransaction.GetTransactionDetail(dbUtil, conn, dbTrans, transID, transComID, fromFrontTable)

                            Dim totalPriceBeforeServiceChargeAndVAt As Decimal = 0
                            Dim priceAmount As Decimal
                            Dim serviceChargeAmount As Decimal
                            Dim VATAmount As Decimal
                            For j As Integer = 0 To dtOrderDetail_RemoveOtherPaymentByCalculateBase.Rows.Count - 1
                                priceAmount = 0
                                serviceChargeAmount = 0
                                VATAmount = 0
                                ' The three parts are reset before each call, so a line the helper
                                ' leaves unset adds nothing.
                                RewardRedeemModule.Point_RetreivePriceAndServiceChargeAndVATFromOrderDetail(dtTransactionDetail, dtOrderDetail_RemoveOtherPaymentByCalculateBase, j, priceAmount, VATAmount, serviceChargeAmount)
                                totalPriceBeforeServiceChargeAndVAt += priceAmount
                                ' How much of each line is removed depends on the setting's mode.
                                ' IncludeVAT also removes VAT on AddVAT lines;
                                ' IncludeServiceChargeAndVAT removes that VAT plus the service
                                ' charge; ExcludeServiceChargeAndVAT removes the price only.
                                ' Example: price 100, VAT 7 and charge 10 on an AddVAT line in the
                                ' second mode remove 117.
                                Select Case arrayRow(row)("CalculateIncludeServiceCharge")
                                    Case enumCalRewardProductCalculateBase.IncludeVAT
                                        Select Case dtOrderDetail_RemoveOtherPaymentByCalculateBase.Rows(j)("VATType")
                                            Case enumVAT.AddVAT
                                                totalPriceBeforeServiceChargeAndVAt += VATAmount
                                        End Select
                                    Case enumCalRewardProductCalculateBase.IncludeServiceChargeAndVAT
                                        Select Case dtOrderDetail_RemoveOtherPaymentByCalculateBase.Rows(j)("VATType")
                                            Case enumVAT.AddVAT
                                                totalPriceBeforeServiceChargeAndVAt += VATAmount
                                        End Select
                                        totalPriceBeforeServiceChargeAndVAt += serviceChargeAmount
                                    Case enumCalRewardProductCalculateBase.ExcludeServiceChargeAndVAT
                                        'Do Nothing
                                End Select

                            Next

                            priceForCalculate -= totalPriceBeforeServiceChargeAndVAt
                        End If
                    End If


                    'Remove Other Pay By Amount
                    Dim isMatchOtherPayAmount As Boolean
                    Dim smartCardType As Integer
                    ' The payment type is SmartCardType when that is non-zero, otherwise
                    ' PayTypeID. Any payment matching none of the listed types is subtracted.
                    ' Example: 1000 paid as 600 by a listed type and 400 by another type leaves
                    ' 600.
                    For j As Integer = 0 To dtPayDetailForCalculatePoint.Rows.Count - 1
                        isMatchOtherPayAmount = False
                        For item As Integer = 0 To payDeatilArrayRow.Length - 1
                            If dtPayDetailForCalculatePoint.Rows(j)("SmartCardType") <> 0 Then
                                smartCardType = dtPayDetailForCalculatePoint.Rows(j)("SmartCardType")
                            Else
                                smartCardType = dtPayDetailForCalculatePoint.Rows(j)("PayTypeID")
                            End If

                            If smartCardType = payDeatilArrayRow(item)("PayTypeID") Then
                                isMatchOtherPayAmount = True
                            End If
                        Next

                        If Not isMatchOtherPayAmount Then
                            priceForCalculate -= dtPayDetailForCalculatePoint.Rows(j)("Amount")
                        End If
                    Next

                    ' Clamped at zero and then converted into points.
                    If priceForCalculate < 0 Then priceForCalculate = 0
                    CalculateRewardPointFromPrice(rewardData, priceForCalculate)
                End If
            Next
        End If

        ' A local Decimal starts at zero. It sums the priced amount across all levels for the
        ' history row.
        Dim totalPrice As Decimal
        Dim totalCalculatePoint As Decimal = 0
        For Each rewardR As CalculateRewardPoint_Data In arrayRewardData
            For Each rewardD As RewardPointLevel_Data In rewardR.CalculateDetailList
                totalCalculatePoint += rewardD.CalculatePoint
                totalPrice += rewardD.PriceForCalculatePoint
            Next
        Next


        'Insert Reward Point History and Current Point
        Dim currentPoint As Decimal
        ' The local balance before these points; it is 0 for an offline member.
        If hasOfflineMember = False Then
            currentPoint = RewardRedeemPointMySQL.MemberTotalRewardPoint(dbUtil, conn, dbTrans, memberID)
        Else
            currentPoint = 0
        End If

        If totalCalculatePoint > 0 Then
            ' Without a Loga answer the balance is the local total plus the points earned here.
            Dim logaCurrentPoint As Decimal = currentPoint + totalCalculatePoint

            'Loga Save Point
            If POSLink2OtherSystem.HasiNetLogaFeature Then
                ' The member's link record to the external service. Without one, the locally
                ' computed values stay unchanged.
                Dim dtMemberLogaLink As DataTable = RewardRedeemPointMySQL.GetLogaMemberLink(dbUtil, conn, dbTrans, memberID)
                If dtMemberLogaLink.Rows.Count <> 0 Then
                    Dim errString As String = ""
                    Dim iNetLogaPointData As New POSLinkToOtherSystem.iNetLoga_MemberInfo_Data
                    If dtMemberLogaLink.Rows.Count > 0 Then
                        ' Null card and user IDs are replaced with empty strings before the send.
                        If IsDBNull(dtMemberLogaLink.Rows(0)("Loga_PCardID")) Then dtMemberLogaLink.Rows(0)("Loga_PCardID") = ""
                        If IsDBNull(dtMemberLogaLink.Rows(0)("Loga_UID")) Then dtMemberLogaLink.Rows(0)("Loga_UID") = ""
                        ' On success, the service's balance replaces the local one, and
                        ' currentPoint is set so that it plus the earned points equals that
                        ' balance. Example: a service balance of 520 after earning 20 gives a
                        ' previous point of 500. On failure, both values stay as computed locally.
                        If POSLink2OtherSystem.iNetLoga_SendNewPoint(dtMemberLogaLink.Rows(0)("Loga_UID"), dtMemberLogaLink.Rows(0)("Loga_PCardID"), totalCalculatePoint, receiptNo, iNetLogaPointData, errString) Then
                            logaCurrentPoint = iNetLogaPointData.point.now
                            currentPoint = logaCurrentPoint - totalCalculatePoint
                            iNetLoga_PointID = iNetLogaPointData.tid
                        End If

                    End If
                End If
            End If

            Dim sFromOfflineMemberCode As String
            ' The history note is empty for a front-table run and reads "Calculate From Paid
            ' Transaction" otherwise, with the external TID appended when one came back. An
            ' offline member's note holds only its code. memberID becomes -1 after currentPoint
            ' was read, so both the history and summary rows carry -1.
            If offlineMemberCode = "" Then
                If fromFrontTable Then
                    sFromOfflineMemberCode = ""
                Else
                    sFromOfflineMemberCode = "Calculate From Paid Transaction"
                End If
                If iNetLoga_PointID <> "" Then
                    sFromOfflineMemberCode &= " : Loga TID = " & iNetLoga_PointID
                End If
            Else
                sFromOfflineMemberCode = "From Offline Member Code : " & offlineMemberCode
                memberID = -1
            End If

            Dim pointHistoryID As String = RewardRedeemPointMySQL.InsertRewardPointHistoryIntoDatabase(dbUtil, conn, dbTrans, dtRewardPointHistoryTable, insertFromComID, _
                                                                                                       transID, transComID, enumPointType.EarnPointFromOrderDetail, shopID, _
                                                                                                       clsUtilData.POSShopProperty("ProductLevelCode"), clsUtilData.POSShopProperty("ProductLevelName"), clsUtilData.POSBrandID, _
                                                                                                       receiptNo, payPrice, totalPrice, currentPoint, totalCalculatePoint, _
                                                                                                       transSaleDate, memberID, staffID, insertDateTime, sFromOfflineMemberCode)
            If hasOfflineMember Then
                ' Links the offline-member record to the history row just created.
                RewardRedeemPointMySQL.UpdateRewardPointHistoryIDInOfflineMember(dbUtil, conn, dbTrans, transID, transComID, pointHistoryID)
            End If

            Dim isRoundingup As Integer

            For Each rewardR As CalculateRewardPoint_Data In arrayRewardData
                ' The rounding mode is stored on each detail row as 1 or 0.
                If rewardR.IsRoundingUp Then
                    isRoundingup = 1
                Else
                    isRoundingup = 0
                End If

                Dim memberBirthdayDate As String
                For Each rewardD As RewardPointLevel_Data In rewardR.CalculateDetailList
                    ' Only levels that earned points get a detail row. A Date.MinValue birthday is
                    ' sent as the literal text NULL.
                    If rewardD.CalculatePoint <> 0 Then
                        If rewardD.ForMemberBirthDay <> Date.MinValue Then
                            memberBirthdayDate = FormatDateForMySQL(rewardD.ForMemberBirthDay)
                        Else
                            memberBirthdayDate = "NULL"
                        End If

                        RewardRedeemPointMySQL.InsertRewardPointCalculateDetailIntoDatabase(dbUtil, conn, dbTrans, dtCalculatePointDetailTable, _
                                                                                            transID, transComID, _
                                                                                            rewardR.RewardSettingID, rewardD.LevelID, rewardD.CalculatePrice, rewardD.PerPoint, rewardR.PointBaseOn, _
                                                                                            rewardD.PriceForCalculatePoint, isRoundingup, rewardD.CalculatePoint, rewardD.SpecialSettingID, memberBirthdayDate)
                    End If
                Next
            Next
            ' With the Loga feature on, the summary gets the Loga balance (or the local one when
            ' Loga did not answer) with the flag True.
            ' Otherwise it gets only the points earned here with the flag False.
            ' CheckCanVoidTransaction uses the same pairing: the Loga balance with True, and
            ' one transaction's points with False.
            If POSLink2OtherSystem.HasiNetLogaFeature Then
                RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(dbUtil, conn, dbTrans, logaCurrentPoint, memberID, insertDateTime, True)
            Else
                RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(dbUtil, conn, dbTrans, totalCalculatePoint, memberID, insertDateTime, False)
            End If

        End If

        'Return
        previousPoint = currentPoint
        ' previousPoint is the balance before these points: the local balance, or the one derived
        ' from the external service when that send succeeded.
        transactionPoint = totalCalculatePoint
        Return totalCalculatePoint
    End Function

    ''' <summary>
    ''' Converts a price into points across the setting's levels, in list order. Nothing changes
    ''' when the price is negative, below StartPriceForCalculatePoint, or when the setting is
    ''' skipped. Each level takes whole units of its CalculatePrice out of the remaining price and
    ''' earns PerPoint per unit; levels reached after the remainder hits zero are left untouched.
    ''' Example: 250 with a first level of 100 per 1 point gives 2 points over 200 and leaves 50 for
    ''' the next level.
    ''' </summary>
    Private Shared Sub CalculateRewardPointFromPrice(ByRef rewardData As CalculateRewardPoint_Data, ByVal totalPrice As Decimal)
        If totalPrice < Decimal.Zero Then
            Return
        End If
        If totalPrice < rewardData.StartPriceForCalculatePoint Then
            Return
        End If

        If rewardData.IsSkipCalculateData Then Exit Sub

        'Calculate by CalculatePrice
        Dim calculatePointPrice As Decimal
        calculatePointPrice = totalPrice
        For Each rewardLevelDetail As RewardPointLevel_Data In rewardData.CalculateDetailList
            If calculatePointPrice <= 0 Then Exit For

            'Get Total Unit Can Be Calculate By The Level
            Dim totalUnit As Decimal = Math.Floor(calculatePointPrice / rewardLevelDetail.CalculatePrice)
            rewardLevelDetail.PriceForCalculatePoint = totalUnit * rewardLevelDetail.CalculatePrice
            rewardLevelDetail.CalculatePoint = totalUnit * rewardLevelDetail.PerPoint
            calculatePointPrice -= rewardLevelDetail.PriceForCalculatePoint

            ' Rounding is applied per level after the remainder is updated, so it never changes
            ' how much of the price is consumed. Example: 1 unit at 0.5 points gives 1 when
            ' rounding up and 0 when truncating.
            If rewardData.IsRoundingUp Then
                rewardLevelDetail.CalculatePoint = Math.Ceiling(rewardLevelDetail.CalculatePoint)
            Else
                rewardLevelDetail.CalculatePoint = Math.Truncate(rewardLevelDetail.CalculatePoint)
            End If
        Next

    End Sub

#End Region

#Region "Calculate Reward Point After Update Transaction"

    ''' <summary>
    ''' Rebuilds earned-point history for a shop and date range inside one Serializable transaction
    ''' that this method owns. Transactions are walked in the order the query returns them. The
    ''' member summary is rebuilt each time MemberID changes and once at the end, so the rows must
    ''' arrive grouped by member. Closed transactions are priced again by the order-detail and
    ''' amount bases only, with no bonus filter, redeem deduction or pay-detail pass; other statuses
    ''' get a negating row for each earn row. On failure it rolls back and returns False with the
    ''' exception text.
    ''' </summary>
    Public Shared Function ReCalculateAndInsertRewardPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                           ByVal shopID As Integer, ByVal startDate As Date, ByVal endDate As Date, _
                                                           ByVal staffID As Integer, ByVal insertDateTime As String, ByVal insertFromComID As Integer, _
                                                           ByRef resultText As String) As Boolean

        ' Table info, brand, front system type and the source rows are all read on the connection
        ' before the transaction starts.
        Dim dtRewardPointHistoryTable As DataTable = POSDBSQLFront.POSUtilSQL.GetTableInfo(dbUtil, conn, "RewardPointHistory")
        Dim dtCalculatePointDetailTable As DataTable = POSDBSQLFront.POSUtilSQL.GetTableInfo(dbUtil, conn, "RewardPointCalculatePointDetail")
        Dim brandID As Integer = RewardRedeemPointMySQL.GetBrandID(dbUtil, conn)

        Dim startDateMySql As String = FormatDateForMySQL(startDate)
        Dim endDateMySql As String = FormatDateForMySQL(endDate)

        Dim frontSystem As Integer = RewardRedeemPointMySQL.GetFrontSystemType(dbUtil, conn)
        Dim dtOrderDetailForCalculatePoint As New DataTable
        ' Also fills dtOrderDetailForCalculatePoint, which every later per-transaction Select
        ' reads.
        Dim dtTransactionForRecalculatePoint As DataTable = RewardRedeemPointMySQL.GetTransactionForRecalculatePoint(dbUtil, conn, shopID, startDateMySql, endDateMySql, frontSystem, insertFromComID, dtOrderDetailForCalculatePoint)

        Dim currentMemberID As Integer = 0
        ' The running balance, written as each history row's previous point.
        Dim previousPoint As Decimal = 0
        Dim dtMemberDetail As New DataTable

        Dim dbTrans As MySqlClient.MySqlTransaction = conn.BeginTransaction(IsolationLevel.Serializable)
        Try
            For tc As Integer = 0 To dtTransactionForRecalculatePoint.Rows.Count - 1

                ' On a change of member, the previous member's summary is rebuilt from history,
                ' and the balance restarts from that member's history before this row's sale date.
                If currentMemberID <> dtTransactionForRecalculatePoint.Rows(tc)("MemberID") Then
                    If currentMemberID <> 0 Then
                        RewardRedeemPointMySQL.ClearAndReCalculatePointSummary(dbUtil, conn, dbTrans, currentMemberID, insertDateTime)
                    End If

                    previousPoint = RewardRedeemPointMySQL.GetPerviousPointSummayFromHistory(dbUtil, conn, dbTrans, dtTransactionForRecalculatePoint.Rows(tc)("MemberID"), FormatDateForMySQL(dtTransactionForRecalculatePoint.Rows(tc)("SaleDate")))
                    currentMemberID = dtTransactionForRecalculatePoint.Rows(tc)("MemberID")

                    dtMemberDetail = RewardRedeemPointMySQL.GetMemberDetail(dbUtil, conn, dbTrans, currentMemberID)
                End If

                ' The transaction status decides between recomputing points and writing reversing
                ' rows.
                Select Case dtTransactionForRecalculatePoint.Rows(tc)("TransactionStatusID")
                    Case enumTransactionStatus.Close
                        Dim arrayRewardData As New List(Of CalculateRewardPoint_Data)

                        Dim saleDate As String = FormatDateForMySQL(dtTransactionForRecalculatePoint.Rows(tc)("SaleDate"))

                        Dim groupOfProductID As String = ""
                        Dim arrayRow() As DataRow
                        ' The order lines of this transaction, matched on TransactionID,
                        ' ComputerID and status.
                        arrayRow = dtOrderDetailForCalculatePoint.Select("TransactionID = " & dtTransactionForRecalculatePoint.Rows(tc)("TransactionID") & " AND ComputerID = " & _
                                                         dtTransactionForRecalculatePoint.Rows(tc)("ComputerID") & " AND TransactionStatusID = " & dtTransactionForRecalculatePoint.Rows(tc)("TransactionStatusID"))

                        For item As Integer = 0 To arrayRow.GetUpperBound(0)
                            groupOfProductID &= arrayRow(item)("ProductID") & ", "
                        Next
                        If groupOfProductID <> "" Then
                            groupOfProductID = Mid(groupOfProductID, 1, Len(groupOfProductID) - 2)
                        End If

                        Dim dtOrderDetail As New DataTable
                        Dim dtPayDetail As New DataTable
                        Dim dtDiscountDetail As New DataTable
                        Dim dtOrderDetail_OtherCalculateBase As New DataTable
                        Dim dtPayDetail_OtherPayCalculateBase As New DataTable
                        Dim dtPointSetting As DataTable = RewardRedeemPointMySQL.GetPointSettingValue(dbUtil, conn, dbTrans, saleDate, shopID, groupOfProductID, dtOrderDetail, dtPayDetail, dtPayDetail_OtherPayCalculateBase, dtDiscountDetail, dtOrderDetail_OtherCalculateBase)
                        ' A bill with no point setting earns nothing.
                        If dtPointSetting.Rows.Count = 0 Then
                            Exit Select
                        End If

                        Dim rewardData As New CalculateRewardPoint_Data
                        Dim priceForCalculate As Decimal

                        'Calculate Price from Order Detail
                        arrayRow = dtPointSetting.Select("PointBaseOn = " & enumPointBaseOn.OrderDetail)
                        Dim calcultePriceArrayRow() As DataRow
                        ' Grouping matches the earning sequence: the first unprocessed row of each
                        ' RewardSettingID builds the entry, and its rows are flagged only when the
                        ' entry has levels.
                        For row As Integer = 0 To arrayRow.Count - 1
                            If arrayRow(row)("AlreadyProcess") = 0 Then
                                rewardData = CalculateRewardPoint_Data.NewCalculateRewardPoint(dtTransactionForRecalculatePoint.Rows(tc)("TransactionID"), dtTransactionForRecalculatePoint.Rows(tc)("ComputerID"), arrayRow(row), dtOrderDetail, _
                                                                                                    dtTransactionForRecalculatePoint.Rows(tc)("SaleDate"), dtMemberDetail, dtPayDetail, dtDiscountDetail, False)
                                arrayRewardData.Add(rewardData)


                                If rewardData.CalculateDetailList.Count > 0 Then
                                    groupOfProductID = ""
                                    For item As Integer = 0 To arrayRow.Count - 1
                                        If arrayRow(row)("RewardSettingID") = arrayRow(item)("RewardSettingID") Then
                                            arrayRow(item)("AlreadyProcess") = 1
                                            groupOfProductID &= arrayRow(item)("ProductID") & ", "
                                        End If
                                    Next
                                    ' The current row always matches itself, so the list is never
                                    ' empty before the trailing ", " is cut off.
                                    groupOfProductID = Mid(groupOfProductID, 1, Len(groupOfProductID) - 2)

                                    ' DataTable.Select with an IN list picks this transaction's
                                    ' lines for the setting's products. Every order status counts
                                    ' here.
                                    calcultePriceArrayRow = dtOrderDetailForCalculatePoint.Select("TransactionID = " & dtTransactionForRecalculatePoint.Rows(tc)("TransactionID") & " AND ComputerID = " & _
                                                                     dtTransactionForRecalculatePoint.Rows(tc)("ComputerID") & " AND TransactionStatusID = " & dtTransactionForRecalculatePoint.Rows(tc)("TransactionStatusID") & " AND ProductID IN (" & groupOfProductID & ")")

                                    priceForCalculate = 0
                                    Dim totalPriceBeforeServiceChargeAndVAt As Decimal = 0
                                    For b As Integer = 0 To calcultePriceArrayRow.Length - 1
                                        priceForCalculate += calcultePriceArrayRow(b)("SalePrice")
                                        totalPriceBeforeServiceChargeAndVAt += calcultePriceArrayRow(b)("TotalPrice")
                                    Next

                                    ' Service charge works as in the earning sequence: the percent
                                    ' type adds a percent of the summed SalePrice, and the other
                                    ' type adds the same percent of the summed TotalPrice.
                                    If arrayRow(row)("CalculateIncludeServiceCharge") = 1 And POSServiceCharge <> 0 Then
                                        If POSServiceChargeType = POSTypeClass.ServiceChargeType.Percent Then
                                            priceForCalculate += ((priceForCalculate * POSServiceCharge) / 100)
                                        Else
                                            priceForCalculate += ((totalPriceBeforeServiceChargeAndVAt * POSServiceCharge) / 100)
                                        End If
                                    End If

                                    CalculateRewardPointFromPrice(rewardData, priceForCalculate)
                                End If
                            End If
                        Next

                        'Calculate Price from Order Detail By Amount

                        arrayRow = dtPointSetting.Select("PointBaseOn = " & enumPointBaseOn.Amount)
                        ' All order lines of this transaction, selected once and shared by every
                        ' amount-based setting.
                        calcultePriceArrayRow = dtOrderDetailForCalculatePoint.Select("TransactionID = " & dtTransactionForRecalculatePoint.Rows(tc)("TransactionID") & " AND ComputerID = " & _
                                                         dtTransactionForRecalculatePoint.Rows(tc)("ComputerID") & " AND TransactionStatusID = " & dtTransactionForRecalculatePoint.Rows(tc)("TransactionStatusID"))
                        For row As Integer = 0 To arrayRow.Count - 1
                            If arrayRow(row)("AlreadyProcess") = 0 Then
                                rewardData = CalculateRewardPoint_Data.NewCalculateRewardPoint(dtTransactionForRecalculatePoint.Rows(tc)("TransactionID"), dtTransactionForRecalculatePoint.Rows(tc)("ComputerID"), arrayRow(row), dtOrderDetail, _
                                                                                                    dtTransactionForRecalculatePoint.Rows(tc)("SaleDate"), dtMemberDetail, dtPayDetail, dtDiscountDetail, False)
                                arrayRewardData.Add(rewardData)

                                priceForCalculate = 0
                                For item As Integer = 0 To arrayRow.Count - 1
                                    If arrayRow(row)("RewardSettingID") = arrayRow(item)("RewardSettingID") Then
                                        arrayRow(item)("AlreadyProcess") = 1

                                        For j As Integer = 0 To calcultePriceArrayRow.Length - 1
                                            If calcultePriceArrayRow(j)("ProductID") = arrayRow(item)("ProductID") Then
                                                ' The Amount counts regardless of order status.
                                                priceForCalculate += calcultePriceArrayRow(j)("Amount")
                                            End If
                                        Next
                                    End If
                                Next

                                CalculateRewardPointFromPrice(rewardData, priceForCalculate)
                            End If
                        Next

                        Dim totalCalculatePoint As Decimal = 0
                        For Each rewardR As CalculateRewardPoint_Data In arrayRewardData
                            For Each rewardD As RewardPointLevel_Data In rewardR.CalculateDetailList
                                totalCalculatePoint += rewardD.CalculatePoint
                            Next
                        Next

                        If totalCalculatePoint > 0 Then
                            ' The receipt number is rebuilt from the document header, the shop's
                            ' reset type, and the stored year, month and receipt ID.
                            Dim receiptNo As String = GetReceiptHeader(dtTransactionForRecalculatePoint.Rows(tc)("DocumentTypeHeader"), POSResetReceiptType, dtTransactionForRecalculatePoint.Rows(tc)("ReceiptYear"), _
                                                                           dtTransactionForRecalculatePoint.Rows(tc)("ReceiptMonth"), dtTransactionForRecalculatePoint.Rows(tc)("ReceiptID"))
                            ' A null level code or name becomes an empty string before the insert.
                            If IsDBNull(dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelCode")) Then dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelCode") = ""
                            If IsDBNull(dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelName")) Then dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelName") = ""

                            ' Writes a history row with point type 1, a priced total of 0, the
                            ' running balance as previous point and an empty note.
                            RewardRedeemPointMySQL.InsertRewardPointHistoryIntoDatabase(dbUtil, conn, dbTrans, dtRewardPointHistoryTable, insertFromComID, _
                                                                                       dtTransactionForRecalculatePoint.Rows(tc)("TransactionID"), dtTransactionForRecalculatePoint.Rows(tc)("ComputerID"), 1, shopID, _
                                                                                       dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelCode"), dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelName"), brandID, _
                                                                                       receiptNo, dtTransactionForRecalculatePoint.Rows(tc)("PayPrice"), 0, previousPoint, totalCalculatePoint, _
                                                                                       dtTransactionForRecalculatePoint.Rows(tc)("SaleDate"), dtTransactionForRecalculatePoint.Rows(tc)("MemberID"), staffID, insertDateTime, "")

                            Dim isRoundingup As Integer

                            For Each rewardR As CalculateRewardPoint_Data In arrayRewardData
                                If rewardR.IsRoundingUp Then
                                    isRoundingup = 1
                                Else
                                    isRoundingup = 0
                                End If

                                Dim memberBirthdayDate As String

                                For Each rewardD As RewardPointLevel_Data In rewardR.CalculateDetailList
                                    If rewardD.CalculatePoint <> 0 Then
                                        If rewardD.ForMemberBirthDay = Date.MinValue Then
                                            memberBirthdayDate = "NULL"
                                        Else
                                            memberBirthdayDate = FormatDateForMySQL(rewardD.ForMemberBirthDay)
                                        End If

                                        RewardRedeemPointMySQL.InsertRewardPointCalculateDetailIntoDatabase(dbUtil, conn, dbTrans, dtCalculatePointDetailTable, _
                                                                                                            dtTransactionForRecalculatePoint.Rows(tc)("TransactionID"), dtTransactionForRecalculatePoint.Rows(tc)("ComputerID"), _
                                                                                                            rewardR.RewardSettingID, rewardD.LevelID, rewardD.CalculatePrice, rewardD.PerPoint, rewardR.PointBaseOn, _
                                                                                                            rewardD.PriceForCalculatePoint, isRoundingup, rewardD.CalculatePoint, rewardD.SpecialSettingID, _
                                                                                                            memberBirthdayDate)
                                    End If
                                Next
                            Next

                            ' Advances the running balance so the member's next history row chains
                            ' on from this one.
                            previousPoint += totalCalculatePoint
                        End If

                    ' For a transaction that is not closed, each earn-history row gets a row of
                    ' point type 2 with the negated TotalPoint, stamped with the void staff, and
                    ' the running balance drops by that amount. Example: a balance of 300 and an
                    ' earn row of 40 write -40 and leave 260.
                    Case Else


                        Dim redeemTransactionList As DataTable = RewardRedeemPointMySQL.GetRewardPointHistory(dbUtil, conn, dbTrans, dtTransactionForRecalculatePoint.Rows(tc)("TransactionID"), dtTransactionForRecalculatePoint.Rows(tc)("ComputerID"), enumPointType.EarnPointFromOrderDetail)
                        Dim totalRedeemPoint As Decimal = 0
                        For i As Integer = 0 To redeemTransactionList.Rows.Count - 1
                            If IsDBNull(dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelCode")) Then dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelCode") = ""
                            If IsDBNull(dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelName")) Then dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelName") = ""
                            RewardRedeemPointMySQL.InsertRewardPointHistoryIntoDatabase(dbUtil, conn, dbTrans, dtRewardPointHistoryTable, insertFromComID, _
                                                                                       dtTransactionForRecalculatePoint.Rows(tc)("TransactionID"), dtTransactionForRecalculatePoint.Rows(tc)("ComputerID"), 2, redeemTransactionList.Rows(i)("ShopID"), _
                                                                                       dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelCode"), dtTransactionForRecalculatePoint.Rows(tc)("ProductLevelName"), brandID, _
                                                                                       redeemTransactionList.Rows(i)("ReceiptNumber"), redeemTransactionList.Rows(i)("ReceiptPrice"), redeemTransactionList.Rows(i)("TotalPointPrice"), previousPoint, -(redeemTransactionList.Rows(i)("TotalPoint")), _
                                                                                       dtTransactionForRecalculatePoint.Rows(tc)("SaleDate"), dtTransactionForRecalculatePoint.Rows(tc)("MemberID"), dtTransactionForRecalculatePoint.Rows(tc)("VoidStaffID"), insertDateTime, "")

                            totalRedeemPoint += redeemTransactionList.Rows(i)("TotalPoint")
                            previousPoint -= redeemTransactionList.Rows(i)("TotalPoint")
                        Next
                End Select
            Next

            ' Rebuilds the last member's summary, which the member-change check inside the loop
            ' never reaches.
            If currentMemberID <> 0 Then
                RewardRedeemPointMySQL.ClearAndReCalculatePointSummary(dbUtil, conn, dbTrans, currentMemberID, insertDateTime)
            End If

            dbTrans.Commit()

        Catch ex As Exception
            ' Any failure undoes every row written for the whole range.
            dbTrans.Rollback()
            resultText = ex.ToString
            Return False
        End Try

        resultText = ""
        Return True
    End Function

#End Region

#Region "Set Transaction Receiptno when Pay or Apply Discount By Redeem"

    ''' <summary>
    ''' After payment, links this transaction's redeem-payment and redeem-discount history rows to
    ''' the receipt. When the external link is enabled and the member has a link, it reports the
    ''' active redeems to it. It then triggers the web-service send when HasRedeemFeature is 2. Runs
    ''' in the caller's transaction.
    ''' </summary>
    Public Shared Sub SetTransactionReceiptNoForDiscountOrPaymentByRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                          ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                                                          ByVal transID As Integer, ByVal transComID As Integer, _
                                                                          ByVal transSaleDate As Date, ByVal receiptNo As String, _
                                                                          ByVal shopID As Integer)

        Dim redeemTransactionList As DataTable = RewardRedeemPointMySQL.GetRewardPointHistoryFromRedeemPaymentOrDiscountForThisTransaction(dbUtil, conn, dbTrans, transID, transComID)
        If redeemTransactionList.Rows.Count <> 0 Then
            Dim sFromOfflineMemberCode As String
            For i As Integer = 0 To redeemTransactionList.Rows.Count - 1
                ' The receipt text is "<receiptNo> : <redeem ReceiptNumber>".
                sFromOfflineMemberCode = receiptNo & " : " & redeemTransactionList.Rows(i)("ReceiptNumber")
                RewardRedeemPointMySQL.UpdateReceiptNoInRewardPointHistory(dbUtil, conn, dbTrans, redeemTransactionList.Rows(i)("HistoryID"), redeemTransactionList.Rows(i)("HistoryComputerID"), sFromOfflineMemberCode)
            Next

            If POSLink2OtherSystem.HasiNetLogaFeature Then
                ' The first row's MemberID is taken as the member for every row.
                Dim dtMemberLogaLink As DataTable = RewardRedeemPointMySQL.GetLogaMemberLink(dbUtil, conn, dbTrans, redeemTransactionList.Rows(0)("MemberID"))
                If dtMemberLogaLink.Rows.Count <> 0 Then
                    Dim errString As String = ""
                    Dim priceForPoint As Decimal
                    Dim iNetLogaPointData As New POSLinkToOtherSystem.iNetLoga_VoidMemberRewardPoint_Data
                    If dtMemberLogaLink.Rows.Count > 0 Then
                        If IsDBNull(dtMemberLogaLink.Rows(0)("Loga_PCardID")) Then dtMemberLogaLink.Rows(0)("Loga_PCardID") = ""
                        If IsDBNull(dtMemberLogaLink.Rows(0)("Loga_UID")) Then dtMemberLogaLink.Rows(0)("Loga_UID") = ""

                        For i As Integer = 0 To redeemTransactionList.Rows.Count - 1
                            ' Only rows with Active status are sent. Each one sends the absolute
                            ' TotalPoint with this receipt number, so -150 and 150 both send 150.
                            If redeemTransactionList.Rows(i)("TransactionStatusID") = enumTransactionStatus.Active Then
                                priceForPoint = redeemTransactionList.Rows(i)("TotalPoint")
                                priceForPoint = Math.Abs(priceForPoint)
                                POSLink2OtherSystem.iNetLoga_Redeem_UsePoint(dtMemberLogaLink.Rows(0)("Loga_UID"), dtMemberLogaLink.Rows(0)("Loga_PCardID"), priceForPoint, receiptNo, iNetLogaPointData, errString)
                            End If
                        Next

                    End If
                End If
            End If

            If clsUtilData.POSShopProperty("HasRedeemFeature") = 2 Then
                RewardRedeemModule.SendDataToWebServiceViaPort(0)
            End If
        End If
    End Sub

#End Region

#Region "Back Hie Point When Activate Member"

    ''' <summary>
    ''' Grants a one-time activation bonus equal to the first setting row's PerPoint, and only when
    ''' the member's current balance is exactly zero. Returns True without writing anything when no
    ''' setting applies, the bonus is zero or the balance is non-zero. The history row has
    ''' transaction 0/0, no receipt and the note "From Activate Member", and the summary gets the
    ''' bonus in the False-flag form. It owns its Serializable transaction; on failure it rolls
    ''' back, logs and returns False.
    ''' </summary>
    Public Shared Function InsertRewardPointWhenActivateMembner(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                ByVal shopID As Integer, ByVal memberID As Integer, ByVal staffID As Integer, _
                                                                ByVal insertDateTime As String, ByVal insertFromComID As Integer, _
                                                                ByRef previousPoint As Decimal, ByRef transactionPoint As Decimal, _
                                                                ByRef resultText As String) As Boolean
        previousPoint = 0
        transactionPoint = 0

        'Calculate Reward Point Process

        Dim saleDate As String = FormatDateForMySQL(clsUtilData.POSCurrentDate)
        Dim dtPointSetting As DataTable = RewardRedeemPointMySQL.GetPointSettingValueWhenActivateMember(dbUtil, conn, saleDate, shopID, memberID)
        If dtPointSetting.Rows.Count = 0 Then
            ' Logs the missing setting but still reports success.
            clsUtilData.WriteDataToLogFile("NoSetting For ActivateMember", " ")
            resultText = ""
            Return True
        End If

        Dim currentPoint As Decimal
        Dim totalCalculatePoint As Decimal = dtPointSetting.Rows(0)("PerPoint")
        Dim priceForCalculate As Decimal
        If totalCalculatePoint = 0 Then
            resultText = ""
            Return True
        End If

        Dim dbTrans As MySqlClient.MySqlTransaction = conn.BeginTransaction(IsolationLevel.Serializable)
        Try
            Dim dtRewardPointHistoryTable As DataTable = POSDBSQLFront.POSUtilSQL.GetTableInfo(dbUtil, conn, dbTrans, "RewardPointHistory")
            Dim dtCalculatePointDetailTable As DataTable = POSDBSQLFront.POSUtilSQL.GetTableInfo(dbUtil, conn, dbTrans, "RewardPointCalculatePointDetail")
            Dim dtMemberDetail As DataTable = RewardRedeemPointMySQL.GetMemberDetail(dbUtil, conn, dbTrans, memberID)

            'Insert Reward Point History and Current Point
            currentPoint = RewardRedeemPointMySQL.MemberTotalRewardPoint(dbUtil, conn, dbTrans, memberID)

            ' Example: a balance of 0 grants the bonus; a balance of 35 or -5 zeroes it, so
            ' nothing is written.
            If currentPoint <> 0 Then totalCalculatePoint = 0

            If totalCalculatePoint > 0 Then
                RewardRedeemPointMySQL.InsertRewardPointHistoryIntoDatabase(dbUtil, conn, dbTrans, dtRewardPointHistoryTable, insertFromComID, _
                                                                            0, 0, enumPointType.EarnPointFromOrderDetail, shopID, _
                                                                            clsUtilData.POSShopProperty("ProductLevelCode"), clsUtilData.POSShopProperty("ProductLevelName"), clsUtilData.POSBrandID, _
                                                                            "", 0, priceForCalculate, currentPoint, totalCalculatePoint, _
                                                                            clsUtilData.POSCurrentDate, memberID, staffID, insertDateTime, "From Activate Member")

                RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(dbUtil, conn, dbTrans, totalCalculatePoint, memberID, insertDateTime, False)
            End If

            dbTrans.Commit()

        Catch ex As Exception
            dbTrans.Rollback()
            resultText = ex.ToString
            clsUtilData.WriteDataToLogFile("InsertRewardPointWhenActivateMember Failed.", ex.ToString)
            Return False
        End Try


        'Return
        previousPoint = currentPoint
        ' transactionPoint is the bonus that was granted, or 0 when it was skipped.
        transactionPoint = totalCalculatePoint
        resultText = ""

        Return True

    End Function

#End Region

#Region "Set Previous Point Reward Point History"

    ''' <summary>
    ''' Repairs PreviousPoint along each member's history, taking rows in query order. The first row
    ''' of a member seeds the running balance as its PreviousPoint plus its TotalPoint. Each later
    ''' row whose PreviousPoint differs is updated to the running balance before its TotalPoint is
    ''' added. Example: (0, +50), (40, +20), (70, -10) updates the second row to 50 and keeps the
    ''' third at 70. The summary for memberID is then rebuilt in the same owned transaction.
    ''' </summary>
    Public Shared Function ResetPreviousPointInPointHistory(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                            ByVal memberID As Integer, _
                                                            ByRef resultText As String) As Boolean
        Dim dtRewardPointHistory As DataTable = RewardRedeemPointMySQL.ListAllRewardPointHistory(dbUtil, conn, memberID)

        Dim usedMemberID As Integer
        Dim currentPoint As Decimal

        ' Server time is used to stamp the summary rebuild.
        Dim curretDateTime As String = FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn))


        Dim dbTrans As MySqlClient.MySqlTransaction = conn.BeginTransaction(IsolationLevel.Serializable)
        Try
            usedMemberID = 0
            currentPoint = 0
            For i As Integer = 0 To dtRewardPointHistory.Rows.Count - 1
                ' A new MemberID starts a fresh running balance; the first row's own PreviousPoint
                ' is taken as correct.
                If usedMemberID <> dtRewardPointHistory.Rows(i)("MemberID") Then
                    currentPoint = dtRewardPointHistory.Rows(i)("PreviousPoint") + dtRewardPointHistory.Rows(i)("TotalPoint")
                    usedMemberID = dtRewardPointHistory.Rows(i)("MemberID")
                Else
                    If currentPoint <> dtRewardPointHistory.Rows(i)("PreviousPoint") Then
                        RewardRedeemPointMySQL.UpdatePreviousPointInRewardPointHistory(dbUtil, conn, dbTrans, dtRewardPointHistory.Rows(i)("HistoryID"), dtRewardPointHistory.Rows(i)("HistoryComputerID"), currentPoint)
                    End If
                    currentPoint += dtRewardPointHistory.Rows(i)("TotalPoint")
                End If
            Next

            RewardRedeemPointMySQL.ClearAndReCalculatePointSummary(dbUtil, conn, dbTrans, memberID, curretDateTime)

            dbTrans.Commit()
        Catch ex As Exception
            dbTrans.Rollback()
            resultText = ex.ToString
            Return False
        End Try

        resultText = ""
        Return True
    End Function

#End Region

#Region "Void Reward Point"

    ''' <summary>
    ''' Overload that passes an empty void note.
    ''' </summary>
    Public Shared Function InsertVoidTransactionRewardPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                                            ByVal transactionID As Integer, ByVal computerID As Integer, ByVal voidStaffID As Integer, ByVal voidDate As Date, _
                                                            ByVal insertDateTime As String, ByVal insertFromComID As Integer) As Integer
        Dim voidNote As String = ""
        Return InsertVoidTransactionRewardPoint(dbUtil, conn, dbTrans, _
                                                transactionID, computerID, voidStaffID, voidDate, _
                                                insertDateTime, insertFromComID, voidNote)
    End Function

    ''' <summary>
    ''' Voids the earned points of a transaction through InsertVoidRewardPoint with NoVoidPay, in
    ''' the caller's transaction, and discards its two ByRef outputs. It then triggers the
    ''' web-service send when HasRedeemFeature is 2 and returns the module's code.
    ''' </summary>
    Public Shared Function InsertVoidTransactionRewardPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                                            ByVal transactionID As Integer, ByVal computerID As Integer, ByVal voidStaffID As Integer, ByVal voidDate As Date, _
                                                            ByVal insertDateTime As String, ByVal insertFromComID As Integer, ByVal voidNote As String) As Integer
        Dim returnValue As Integer

        Dim dummydecimal As Decimal
        Dim dummyint As Integer


        returnValue = RewardRedeemModule.InsertVoidRewardPoint(dbUtil, conn, dbTrans, _
                                                transactionID, computerID, voidStaffID, voidDate, _
                                                insertDateTime, insertFromComID, voidNote, enumVoidPay.NoVoidPay, _
                                                dummydecimal, dummyint)

        If clsUtilData.POSShopProperty("HasRedeemFeature") = 2 Then
            RewardRedeemModule.SendDataToWebServiceViaPort(0)
        End If

        Return returnValue

    End Function

#End Region

#Region "Get Reward Point And Redeem Point Data for Print Receipt"

    ''' <summary>
    ''' Print data for earned or voided points of a transaction with a registered member.
    ''' </summary>
    Public Shared Function RewardPointFromThisTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                            ByVal transactionID As Integer, ByVal computerID As Integer, ByVal isForVoid As Boolean) As DataTable

        'isForVoid -> True Then Print Void Point
        'isForVoid -> False Then Print Reward

        Return GetRewardPointDataTableFromThisTransaction(dbUtil, conn, transactionID, computerID, isForVoid, False)
    End Function

    ''' <summary>
    ''' Print data for earned or voided points of a transaction with an offline member.
    ''' </summary>
    Public Shared Function RewardPointForOfflineFromThisTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                            ByVal transactionID As Integer, ByVal computerID As Integer, ByVal isForVoid As Boolean) As DataTable

        'isForVoid -> True Then Print Void Point
        'isForVoid -> False Then Print Reward

        Return GetRewardPointDataTableFromThisTransaction(dbUtil, conn, transactionID, computerID, isForVoid, True)
    End Function

    ''' <summary>
    ''' Loads the transaction's point rows of the earn type or the void-order-detail type. When the
    ''' shop cannot use redeem, every row's OnlineStatus is set to Offline, but only on the returned
    ''' table.
    ''' </summary>
    Private Shared Function GetRewardPointDataTableFromThisTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                        ByVal transactionID As Integer, ByVal computerID As Integer, ByVal isForVoid As Boolean, ByVal forOfflineMember As Boolean) As DataTable
        'isForVoid -> True Then Print Void Point
        'isForVoid -> False Then Print Reward

        Dim pointType As String
        If isForVoid Then
            ' The enum value is held in a String and passed on as its text.
            pointType = enumPointType.VoidPointFromVoidOrderDetail
        Else
            pointType = enumPointType.EarnPointFromOrderDetail
        End If

        Dim dtRewardPoint As DataTable = RewardRedeemPointMySQL.TransactionRewardPoint(dbUtil, conn, transactionID, computerID, pointType, forOfflineMember)

        ' Logs the first row's online status for the print.
        If dtRewardPoint.Rows.Count <> 0 Then clsUtilData.WriteDataToLogFile("Print RewardPoint OnlineStatus = " & dtRewardPoint.Rows(0)("OnlineStatus"), "")

        If clsUtilData.POSShopProperty("HasRedeemFeature") <> enumHasUseRedeemFeature.YesCanUseRedeem Then
            clsUtilData.WriteDataToLogFile("HasRedeemFeature = " & clsUtilData.POSShopProperty("HasRedeemFeature"), "")

            For i As Integer = 0 To dtRewardPoint.Rows.Count - 1
                dtRewardPoint.Rows(i)("OnlineStatus") = enumOnlineStatus.Offline
            Next
        End If

        Return dtRewardPoint

    End Function

    Public Shared Function RedeemPointDiscountFromThisTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                            ByVal transactionID As Integer, ByVal computerID As Integer, ByVal isForVoid As Boolean) As DataTable

        'isForVoid -> True Then Print Void Point
        'isForVoid -> False Then Print Reward

        Return RedeemPointPaymentOrDiscountFromThisTransaction(dbUtil, conn, transactionID, computerID, False, isForVoid)
    End Function

    Public Shared Function RedeemPointPaymentFromThisTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                            ByVal transactionID As Integer, ByVal computerID As Integer, ByVal isForVoid As Boolean) As DataTable

        'isForVoid -> True Then Print Void Point
        'isForVoid -> False Then Print Reward

        Return RedeemPointPaymentOrDiscountFromThisTransaction(dbUtil, conn, transactionID, computerID, True, isForVoid)

    End Function

    ''' <summary>
    ''' The two flags choose the redeem history type (payment or discount) and the point type (use
    ''' or void) for a single query. The same Offline override as the reward print applies.
    ''' </summary>
    Private Shared Function RedeemPointPaymentOrDiscountFromThisTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                            ByVal transactionID As Integer, ByVal computerID As Integer, ByVal isForPayment As Boolean, _
                                                            ByVal isForVoid As Boolean) As DataTable
        'isForPayment -> True Then Print Redeem Payment
        'isForPayment -> False Then Print Redeem Discount
        'isForVoid -> True Then Print Void Point
        'isForVoid -> False Then Print Reward

        Dim historyType As Integer
        If isForPayment Then
            historyType = enumRedeemPoint_HistoryType.RedeemFromPayment
        Else
            historyType = enumRedeemPoint_HistoryType.RedeemFromDiscount
        End If

        Dim pointType As String
        If isForVoid Then
            pointType = enumPointType.VoidPointFromRedeemPayment
        Else
            pointType = enumPointType.UsePointFromRedeemPayment
        End If


        Dim dtRedeemTransaction As DataTable = RewardRedeemPointMySQL.TransactionRedeemPointForPaymentOrDiscount(dbUtil, conn, transactionID, computerID, pointType, historyType)

        If clsUtilData.POSShopProperty("HasRedeemFeature") <> enumHasUseRedeemFeature.YesCanUseRedeem Then
            For i As Integer = 0 To dtRedeemTransaction.Rows.Count - 1
                dtRedeemTransaction.Rows(i)("OnlineStatus") = enumOnlineStatus.Offline
            Next
        End If

        Return dtRedeemTransaction

    End Function

    Public Shared Function GetOfflineMemberDetailForThisTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                            ByVal transactionID As Integer, ByVal computerID As Integer) As DataTable
        ' Returns the stored offline-member rows for the transaction unchanged.
        Return RewardRedeemPointMySQL.GetOfflineMemberData(dbUtil, conn, transactionID, computerID)
    End Function

#End Region

#Region "Get Reward Point Data for CustomerDetail Dialog"

    Public Shared Function MemberTotalRewardPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                 ByVal memberID As Integer) As Decimal
        ' The member's summary balance as a single number.
        Return RewardRedeemPointMySQL.MemberTotalRewardPoint(dbUtil, conn, memberID)
    End Function

    Public Shared Function GetMemberRewardPointSummaryDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                         ByVal memberID As Integer) As DataTable
        ' The member's summary rows, including online status and update date.
        Return RewardRedeemPointMySQL.GetMemberTotalRewardPoint(dbUtil, conn, memberID)
    End Function

#End Region

#Region "Public Function"

    ''' <summary>
    ''' Maps a point type to display text from language group 44, items 1 to 5, each with a built-in
    ''' default. Unknown types give " - ".
    ''' </summary>
    Public Shared Function PointTypeToString(ByVal pointType As Integer) As String
        Select Case pointType
            Case PosTypeClass.enumPointType.EarnPointFromOrderDetail
                Return POSLanguageFunction.GetLanguageText(44, 1, "ได้แต้มจากรายการสินค้า")
            Case PosTypeClass.enumPointType.VoidPointFromVoidOrderDetail
                Return POSLanguageFunction.GetLanguageText(44, 2, "เสียแต้มจากการยกเลิกรายการสินค้า")
            Case PosTypeClass.enumPointType.UsePointFromRedeemPayment
                Return POSLanguageFunction.GetLanguageText(44, 3, "ใช้แต้มเพื่อแลกสินค้า")
            Case PosTypeClass.enumPointType.VoidPointFromRedeemPayment
                Return POSLanguageFunction.GetLanguageText(44, 4, "ได้แต้มคืนจากการยกเลิกการแลกแต้ม")
            Case PosTypeClass.enumPointType.EditMemberPointByProgram
                Return POSLanguageFunction.GetLanguageText(44, 5, "การแก้ไขแต้มผ่านโปรแกรม")
            Case Else
                Return " - "
        End Select
    End Function

    ''' <summary>
    ''' Totals one shop day's points. Earn and void-order-detail types go to totalRewardPoint, use
    ''' and void-redeem types go to totalRedeemPoint, and any other type goes to neither. Values are
    ''' summed as stored, so their signs carry through.
    ''' </summary>
    Public Shared Sub SummaryPointByRewardAndRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal shopID As Integer, ByVal pointDate As String, _
                                                    ByRef totalRewardPoint As Decimal, ByRef totalRedeemPoint As Decimal)


        totalRewardPoint = 0
        totalRedeemPoint = 0

        Dim dtPointSummary As DataTable = RewardRedeemPointMySQL.GetPointSummaryByPointType(dbUtil, conn, shopID, pointDate)
        For i As Integer = 0 To dtPointSummary.Rows.Count - 1
            Select Case dtPointSummary.Rows(i)("PointType")
                Case enumPointType.EarnPointFromOrderDetail, enumPointType.VoidPointFromVoidOrderDetail
                    totalRewardPoint += dtPointSummary.Rows(i)("TotalPoint")
                Case enumPointType.UsePointFromRedeemPayment, enumPointType.VoidPointFromRedeemPayment
                    totalRedeemPoint += dtPointSummary.Rows(i)("TotalPoint")
            End Select
        Next
    End Sub

#End Region

#Region "Redeem Point"

    ''' <summary>
    ''' Opens the redeem dialog modally for a member, with no transaction attached.
    ''' </summary>
    Public Shared Sub RedeemPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal defaultMemberID As Integer)
        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)
        Dim frm As New frmRedeemPointTransaction(globalVar, defaultMemberID, False)
        frm.ShowDialog()
    End Sub

#End Region

#Region "Redeem Point Discount"

    ''' <summary>
    ''' Opens the redeem dialog in transaction mode, seeded with the transaction's member. After it
    ''' closes, returns the chosen member and the vouchers it created.
    ''' </summary>
    Public Shared Function RedeemPointDiscountInTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                            ByVal transDetail As Data_TransactionDetail, _
                                                            ByRef returnMemberID As Integer) As List(Of NextReceiptCouponVoucher_Data)

        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)
        Dim frm As New frmRedeemPointTransaction(globalVar, transDetail.TransactionDiscountDetail.MemberDiscountID, True)
        frm.TransactionDetail = transDetail
        frm.ShowDialog()

        returnMemberID = frm.RedeemMemberID
        Return frm.RedeemCouponVoucherList

    End Function

#End Region

#Region "Pay By Redeem"

    ''' <summary>
    ''' Overload with no authorizing staff or reason; the pay price output is discarded.
    ''' </summary>
    Public Shared Function PayByRedeemPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                            ByVal transDetail As Data_TransactionDetail, ByRef arrayPaymentDetail As List(Of PaymentDetail_Data), _
                                            ByVal dtPayType As DataTable, ByVal payTypeIndex As Integer, ByVal totalPayPrice As Decimal, _
                                            ByRef indexInList As Integer) As Boolean

        Dim authoStaffID As Integer = 0
        Dim authoReason As String = ""
        Dim dummy_PayPrice As Decimal = 0

        Return PayByRedeemPoint(dbUtil, conn, transDetail, arrayPaymentDetail, dtPayType, payTypeIndex, totalPayPrice, authoStaffID, authoReason, dummy_PayPrice, indexInList)
    End Function

    ''' <summary>
    ''' Shows the redeem payment dialog and records its result as a payment line. Returns False
    ''' without changing anything when the third-party system needs a member first or the dialog is
    ''' cancelled. On success it updates arrayPaymentDetail, sets payPrice and indexInList, and may
    ''' attach the redeeming member.
    ''' </summary>
    Public Shared Function PayByRedeemPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                            ByVal transDetail As Data_TransactionDetail, ByRef arrayPaymentDetail As List(Of PaymentDetail_Data), _
                                            ByVal dtPayType As DataTable, ByVal payTypeIndex As Integer, ByVal totalPayPrice As Decimal, _
                                            ByVal authoStaffID As Integer, ByVal authoReason As String, ByRef payPrice As Decimal, ByRef indexInList As Integer) As Boolean

        ' With the third-party system, a member must already be set on the transaction.
        If POSThirdPartyRewardSystem = RewardPoint3rdParty.Ponta AndAlso _
        transDetail.TransactionDiscountDetail.MemberDiscountID = 0 Then
            POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog("Please input card no first.", _
                                                           POSLanguageFunction.GetLanguageText(18, 25, "เกิดข้อผิดพลาด"), MessageBoxIcon.Warning)
            Return False
        End If

        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)
        Dim frm As New frmPayByRedeem(globalVar, transDetail, dtPayType, payTypeIndex, totalPayPrice, arrayPaymentDetail)
        frm.ShowDialog()

        If frm.ClickCancel Then Return False

        ' Inserts or updates the redeem line, keeping the dialog's point figures, and returns its
        ' index.
        indexInList = PaymentDetail_Data.InsertOrUpdatePayByRedeemPointInList(arrayPaymentDetail, dtPayType, payTypeIndex, _
                                                                     frm.PaymentResult.PayPrice, frm.PaymentResult.RedeemID, frm.PaymentResult.RedeemPoint, frm.PaymentResult.AfterRedeemPoint, _
                                                                     frm.PaymentResult.RedeemPointPerUnit, frm.PaymentResult.RedeemPointPerPaymentAmount, frm.PaymentResult.RedeemMemberID, _
                                                                     frm.PaymentResult.RedeemTransactionID, frm.PaymentResult.RedeemComputerID, frm.PaymentResult.PaidBy, POSShopVAT, authoStaffID, authoReason)
        payPrice = frm.PaymentResult.PayPrice

        ' Attaches the redeeming member only when the transaction has none and the dialog's
        ' auto-set option says yes. Both the in-memory transaction and the stored one are updated.
        If transDetail.TransactionDiscountDetail.MemberDiscountID = 0 And _
            frm.AutoSetMemberToTransaction = enumAutoSetMemberToTransactionByRedeem.YesAutoSet Then
            transDetail.TransactionDiscountDetail.MemberDiscountID = frm.PaymentResult.RedeemMemberID
            RewardRedeemPointMySQL.UpdateMemberIDFromRedeemPayment(globalVar.POSDBUtil, globalVar.POSConn, transDetail.TransactionID, transDetail.ComputerID, frm.PaymentResult.RedeemMemberID)
        End If

        Return True
    End Function

    ''' <summary>
    ''' For a reprocessed transaction, rebuilds the redeem payment lines from stored redeem
    ''' payments; returns False when none exist. Each line uses the stored amounts and the member's
    ''' names joined by two spaces, with no authorization.
    ''' </summary>
    Public Shared Function CheckAndGetExistPayByRedeemPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                            ByVal transDetail As Data_TransactionDetail, ByRef arrayPaymentDetail As List(Of PaymentDetail_Data), _
                                                            ByVal dtPayType As DataTable, ByVal payTypeIndex As Integer) As Boolean

        'Check and Get Existing Payment Redeem for this transaction : Function for ReProcess Transaction    

        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)
        Dim dtPaymentRedeemExistTransaction As DataTable = RewardRedeemPointMySQL.GetExistPayByRedeemOrDiscountForThisTransaction(globalVar.POSDBUtil, globalVar.POSConn, transDetail.TransactionID, transDetail.ComputerID, _
                                                                                               enumRedeemPoint_HistoryType.RedeemFromPayment)
        If dtPaymentRedeemExistTransaction.Rows.Count = 0 Then Return False

        For i As Integer = 0 To dtPaymentRedeemExistTransaction.Rows.Count - 1
            PaymentDetail_Data.InsertOrUpdatePayByRedeemPointInList(arrayPaymentDetail, dtPayType, payTypeIndex, _
                                                                    dtPaymentRedeemExistTransaction.Rows(i)("PaymentAmount"), dtPaymentRedeemExistTransaction.Rows(i)("RedeemID"), _
                                                                    dtPaymentRedeemExistTransaction.Rows(i)("TotalRedeemPoint"), dtPaymentRedeemExistTransaction.Rows(i)("AfterRedeemPoint"), _
                                                                    dtPaymentRedeemExistTransaction.Rows(i)("PointPerUnit"), dtPaymentRedeemExistTransaction.Rows(i)("PointPerPaymentAmount"), _
                                                                    dtPaymentRedeemExistTransaction.Rows(i)("MemberID"), dtPaymentRedeemExistTransaction.Rows(i)("TransactionID"), dtPaymentRedeemExistTransaction.Rows(i)("ComputerID"), _
                                                                    dtPaymentRedeemExistTransaction.Rows(i)("MemberFirstName") & "  " & dtPaymentRedeemExistTransaction.Rows(i)("MemberLastName"), _
                                                                    clsUtilData.POSShopVAT, 0, "")
        Next

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the redeem voucher list from stored redeem discounts, always replacing the list
    ''' first. Rows not marked as creating a voucher are skipped, so True may come back with an
    ''' empty list. A null voucher number becomes empty, and a null expiry date becomes
    ''' Date.MinValue.
    ''' </summary>
    Public Shared Function CheckAndGetExistCouponVoucherFromRedeemPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                            ByVal transDetail As Data_TransactionDetail, ByRef redeemCouponVoucherList As List(Of NextReceiptCouponVoucher_Data)) As Boolean

        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)
        redeemCouponVoucherList = New List(Of POSTypeClass.NextReceiptCouponVoucher_Data)

        Dim dtVoucherRedeemExistTransaction As DataTable = RewardRedeemPointMySQL.GetExistPayByRedeemOrDiscountForThisTransaction(globalVar.POSDBUtil, globalVar.POSConn, transDetail.TransactionID, transDetail.ComputerID, _
                                                                                               enumRedeemPoint_HistoryType.RedeemFromDiscount)
        If dtVoucherRedeemExistTransaction.Rows.Count = 0 Then Return False

        For i As Integer = 0 To dtVoucherRedeemExistTransaction.Rows.Count - 1
            If dtVoucherRedeemExistTransaction.Rows(i)("IsCreateVoucherCoupon") = enumDBBoolean.DBTrue Then
                If IsDBNull(dtVoucherRedeemExistTransaction.Rows(i)("CreateVoucherNo")) Then dtVoucherRedeemExistTransaction.Rows(i)("CreateVoucherNo") = ""
                If IsDBNull(dtVoucherRedeemExistTransaction.Rows(i)("VoucherExpireDate")) Then dtVoucherRedeemExistTransaction.Rows(i)("VoucherExpireDate") = Date.MinValue
                redeemCouponVoucherList.Add(POSTypeClass.NextReceiptCouponVoucher_Data.NewNextReceiptCouponVoucher(dtVoucherRedeemExistTransaction.Rows(i)("VoucherTypeID"), dtVoucherRedeemExistTransaction.Rows(i)("CreateVoucherNo"), _
                                                                                                   dtVoucherRedeemExistTransaction.Rows(i)("TypeID"), dtVoucherRedeemExistTransaction.Rows(i)("VoucherExpireDate")))
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' End-of-day cleanup of held redeem rows for the session date, inside one owned transaction.
    ''' With the third-party system, held payments are switched to Close. Every other row has its
    ''' points voided and its redeem transaction deleted, with a note naming discount or payment. A
    ''' failure rolls back every row silently; the HQ summary send and the web send still run
    ''' afterwards.
    ''' </summary>
    Public Shared Sub VoidHoldPaymentByRedeemWhenEndDay(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                        ByVal sessionDate As Date, ByVal shopID As Integer, ByVal voidStaffID As Integer, _
                                                        ByVal insertFromComID As Integer)

        Dim dtHoldPayByRedeem As DataTable = RewardRedeemPointMySQL.ListHoldPayByRedeemOrDiscountTransaction(dbUtil, conn, shopID, FormatDateForMySQL(sessionDate))
        If dtHoldPayByRedeem.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim voidNote As String
        ' Server time as text, used both as the void date and as the insert time.
        Dim voidDate As String = FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn))

        Dim dbTrans As MySqlClient.MySqlTransaction = conn.BeginTransaction(IsolationLevel.Serializable)
        Try
            For i As Integer = 0 To dtHoldPayByRedeem.Rows.Count - 1
                If POSThirdPartyRewardSystem = RewardPoint3rdParty.Ponta And dtHoldPayByRedeem.Rows(i)("IsForPayment") = enumIsForPayment.ForPayment Then
                    voidNote = "Set Close Status From Hold Payment When End Day For Ponta System"
                    RewardRedeemPointMySQL.Ponta_ChangeFromHoldToCloseTransactionStatusWhenEndDay(dbUtil, conn, dbTrans, dtHoldPayByRedeem.Rows(i)("PayForTransactionID"), dtHoldPayByRedeem.Rows(i)("PayForComputerID"), enumTransactionStatus.Close, voidNote, voidDate)
                Else
                    If dtHoldPayByRedeem.Rows(i)("IsForPayment") = enumIsForPayment.ForDiscount Then
                        voidNote = "Cancel Hold Redeem Discount When End Day"
                    Else
                        voidNote = "Cancel Hold Redeem Payment When End Day"
                    End If
                    Dim dummdecimal As Decimal
                    Dim dummyint As Integer
                    RewardRedeemModule.InsertVoidRewardPoint(dbUtil, conn, dbTrans, dtHoldPayByRedeem.Rows(i)("TransactionID"), dtHoldPayByRedeem.Rows(i)("ComputerID"), voidStaffID, sessionDate, voidDate, insertFromComID, "", 1, dummdecimal, dummyint)
                    RewardRedeemPointMySQL.DeleteRedeemTransactionForPayment(dbUtil, conn, dbTrans, dtHoldPayByRedeem.Rows(i)("TransactionID"), dtHoldPayByRedeem.Rows(i)("ComputerID"), voidStaffID, voidDate, voidNote)
                End If
            Next
            dbTrans.Commit()
        Catch ex As Exception
            dbTrans.Rollback()
        End Try

        'Send Redeem To HQ
        If clsUtilData.POSThirdPartyRewardSystem <> RewardPoint3rdParty.Ponta Then
            RewardRedeemModule.SentPointSummaryToHQ(dbUtil, conn)
        End If

        If clsUtilData.POSShopProperty("HasRedeemFeature") = 2 Then RewardRedeemModule.SendDataToWebServiceViaPort(0)
    End Sub

    ''' <summary>
    ''' Delegates removal of one redeem payment line to the module, passing False for its last flag.
    ''' </summary>
    Public Shared Function DeletePaymentByRedeemFromList(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                         ByVal transDetail As Data_TransactionDetail, ByVal redeemTransID As Integer, ByVal redeemTransComID As Integer, _
                                                         ByVal voidStaffID As Integer, ByVal voidDate As Date, ByVal insertFromComID As Integer) As Boolean
        Return RewardRedeemModule.DeletePaymentByRedeem(dbUtil, conn, transDetail, redeemTransID, redeemTransComID, voidStaffID, voidDate, insertFromComID, False)
    End Function

    ''' <summary>
    ''' Finds the redeem transaction behind a voucher type and number, then deletes it through the
    ''' module with False for its last flag.
    ''' </summary>
    Public Shared Function DeleteDiscountFromRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                    ByVal voucherTypeID As Integer, ByVal couponVoucherNo As String, _
                                                    ByVal voidStaffID As Integer, ByVal voidDate As Date, ByVal insertFromComID As Integer) As Boolean

        Dim dtRedeemTransaction As DataTable = RewardRedeemPointMySQL.GetRedeemTransactionFromCouponVoucherNo(dbUtil, conn, voucherTypeID, couponVoucherNo)
        Return RewardRedeemModule.DeleteRedeemTransactionForDiscountFromRedeem(dbUtil, conn, dtRedeemTransaction, voidStaffID, voidDate, insertFromComID, False)

    End Function

    ''' <summary>
    ''' Finds the held redeem discounts applied to this transaction and deletes them through the
    ''' module with True for its last flag.
    ''' </summary>
    Public Shared Function VoidHoldDiscountFromRedeemAfterFinilizeThisTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                    ByVal transDetail As Data_TransactionDetail, ByVal voidStaffID As Integer, ByVal voidDate As Date, _
                                                    ByVal insertFromComID As Integer) As Boolean

        Dim dtRedeemTransaction As DataTable = RewardRedeemPointMySQL.GetHoldRedeemTransactionForAppliedDiscount(dbUtil, conn, _
                                                                                                                 transDetail.TransactionID, transDetail.ComputerID)
        Return RewardRedeemModule.DeleteRedeemTransactionForDiscountFromRedeem(dbUtil, conn, dtRedeemTransaction, voidStaffID, voidDate, insertFromComID, True)

    End Function

    ''' <summary>
    ''' Moves held redeem discounts from one transaction to another and returns the integer the
    ''' update gives back.
    ''' </summary>
    Public Shared Function SetTransactionIDForDiscountFromRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                ByVal fromTransactionID As Integer, ByVal fromComputerID As Integer, _
                                                                ByVal toTransactionID As Integer, ByVal toComputerID As Integer) As Integer
        Return RewardRedeemPointMySQL.UpdateHoldRedeemTransactionForAppliedDiscountToNewTransaction(dbUtil, conn, fromTransactionID, fromComputerID, toTransactionID, toComputerID)
    End Function

    ''' <summary>
    ''' Stores the offline member code for a transaction, stamped with server time. The earning
    ''' sequence reads it back when no member ID is set.
    ''' </summary>
    Public Shared Sub SetOffLineMemberForCalculateRewardPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                              ByVal transID As Integer, ByVal transComID As Integer, ByVal memberCode As String, _
                                                              ByVal shopID As Integer, ByVal insertStaffID As Integer, ByVal insertComID As Integer, ByVal insertNote As String)
        Dim insertDateTime As String = FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn))
        RewardRedeemPointMySQL.InsertOfflineMemberForCalculateRewardPoint(dbUtil, conn, transID, transComID, memberCode, _
                                                                          shopID, insertStaffID, insertComID, insertNote, insertDateTime)

    End Sub

    ''' <summary>
    ''' Returns "" when no row exists or the code is null; otherwise returns the first row's code.
    ''' </summary>
    Public Shared Function GetOffLineMemberCodeForCalculatePoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                 ByVal transID As Integer, ByVal transComID As Integer) As String
        Dim offlineMember As DataTable = RewardRedeemPointMySQL.GetOfflineMemberData(dbUtil, conn, transID, transComID)
        If offlineMember.Rows.Count = 0 Then
            Return ""
        Else
            If IsDBNull(offlineMember.Rows(0)("MemberCode")) Then
                Return ""
            Else
                Return offlineMember.Rows(0)("MemberCode")
            End If
        End If
    End Function

    ''' <summary>
    ''' Third-party redeem for the transaction, delegated to the module.
    ''' </summary>
    Public Shared Function Ponta_PaymentByRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                 ByVal transDetail As Data_TransactionDetail, ByVal receiptNo As String) As Boolean
        Return RewardRedeemModule.Ponta_RedeemPoint(dbUtil, conn, transDetail, receiptNo)
    End Function

    ''' <summary>
    ''' Third-party void of a redeem payment, passing False for the module's last flag.
    ''' </summary>
    Public Shared Function Ponta_VoidPaymentByRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                     ByVal transID As Integer, ByVal transComID As Integer, ByVal shopID As Integer) As Boolean
        Return RewardRedeemModule.Ponta_VoidRedeemPoint(dbUtil, conn, transID, transComID, shopID, False)

    End Function

    ''' <summary>
    ''' Voids the redeem payments of a transaction in the caller's transaction; the discount flag
    ''' output is discarded.
    ''' </summary>
    Public Shared Function VoidPaymentByRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                               ByVal transID As Integer, ByVal transComID As Integer, _
                                               ByVal voidStaffID As Integer, ByVal voidDate As Date, ByVal updateDate As String, _
                                               ByVal insertFromComID As Integer) As Boolean

        Dim dummyhasDiscountFromRedeem As Boolean
        Return RewardRedeemModule.VoidPaymentOrDiscountByRedeem(dbUtil, conn, dbTrans, transID, transComID, voidStaffID, voidDate, updateDate, insertFromComID, _
                                                                enumCanVoidRedeemPointType.VoidPayment, dummyhasDiscountFromRedeem)
    End Function

    ''' <summary>
    ''' Voids the redeem discounts of a transaction and reports through hasDiscountFromRedeem
    ''' whether there were any.
    ''' </summary>
    Public Shared Function VoidDiscountFromRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                                  ByVal transID As Integer, ByVal transComID As Integer, _
                                                  ByVal voidStaffID As Integer, ByVal voidDate As Date, ByVal updateDate As String, _
                                                  ByVal insertFromComID As Integer, ByRef hasDiscountFromRedeem As Boolean) As Boolean

        Return RewardRedeemModule.VoidPaymentOrDiscountByRedeem(dbUtil, conn, dbTrans, transID, transComID, voidStaffID, voidDate, updateDate, insertFromComID, _
                                                                enumCanVoidRedeemPointType.VoidDiscount, hasDiscountFromRedeem)
    End Function

    ''' <summary>
    ''' Overload that discards the void note.
    ''' </summary>
    Public Shared Function CheckCanVoidTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                   ByVal transID As Integer, ByVal transComID As Integer) As Boolean
        Dim voidNote As String = ""
        Return CheckCanVoidTransaction(dbUtil, conn, transID, transComID, voidNote)
    End Function

    ''' <summary>
    ''' Decides whether voiding a transaction would leave its member's balance acceptable. Returns
    ''' True at once when the transaction earned nothing or belongs to an offline member. Otherwise
    ''' it refreshes the balance from the external link or from HQ, reads the summary, subtracts the
    ''' earned points and, if the result is negative, adds back the points the transaction redeemed
    ''' as payment. A result that is still negative is allowed only through a confirmation under the
    ''' ResetRewardPointType property; otherwise a message is shown and False is returned.
    ''' </summary>
    Public Shared Function CheckCanVoidTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                   ByVal transID As Integer, ByVal transComID As Integer, ByRef voidNote As String) As Boolean
        voidNote = ""
        Dim dtTransactionRewardPoint As DataTable = RewardRedeemPointMySQL.GetRewardPointHistory(dbUtil, conn, transID, transComID, enumPointType.EarnPointFromOrderDetail)
        If dtTransactionRewardPoint.Rows.Count = 0 Then Return True
        Dim memberID As Integer = dtTransactionRewardPoint.Rows(0)("MemberID")
        If memberID <= 0 And POSHasOfflineMemberForReward Then
            'offline Member
            Return True
        End If


        Dim currentPoint As Decimal
        Dim payPrice As Decimal
        'Get Current Member Point
        If POSLink2OtherSystem.HasiNetLogaFeature Then
            Dim dbTrans As MySqlClient.MySqlTransaction
            Dim errText As String = ""

            currentPoint = 0
            ' A failed read from the external link stops the void with a message. On success, the
            ' balance is written to the summary in the True-flag form and read back below; a
            ' failed write is rolled back silently.
            If POSLink2OtherSystem.iNetLoga_RetreiveCurrentRewardPoint(memberID, currentPoint, errText) = False Then
                Call POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(errText, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Error)
                Return False
            Else
                ' errText is reused here to carry the server time for the summary update.
                errText = FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn))
                dbTrans = conn.BeginTransaction(IsolationLevel.Serializable)
                Try
                    RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(dbUtil, conn, dbTrans, currentPoint, memberID, errText, True)
                    dbTrans.Commit()
                Catch ex As Exception
                    dbTrans.Rollback()
                End Try
            End If

        Else
            ' When HQ cannot be reached, the local summary is used and the void note says so.
            If RewardRedeemModule.UpdateMemberSummaryPointFromHQ(dbUtil, conn, memberID) = False Then
                voidNote = "Can Not Get Point From HQ. Use Local Point"
            End If

        End If
        Dim dtMemberSummaryPoint As DataTable = RewardRedeemPointMySQL.GetMemberTotalRewardPoint(dbUtil, conn, memberID)

        ' No summary row counts as 0, and an Online status means the summary total is used as it
        ' is.
        If dtMemberSummaryPoint.Rows.Count = 0 Then
            currentPoint = 0
        ElseIf dtMemberSummaryPoint.Rows(0)("OnlineStatus") = enumOnlineStatus.Online Then
            currentPoint = dtMemberSummaryPoint.Rows(0)("TotalPoint")
        Else
            Dim historyDate As Date
            If IsDBNull(dtTransactionRewardPoint.Rows(0)("HistoryDateTime")) Then
                historyDate = Date.MinValue
            Else
                historyDate = dtTransactionRewardPoint.Rows(0)("HistoryDateTime")
            End If

            Dim updateDate As Date
            If IsDBNull(dtMemberSummaryPoint.Rows(0)("UpdateDate")) Then
                updateDate = Date.MinValue
            Else
                updateDate = dtMemberSummaryPoint.Rows(0)("UpdateDate")
            End If

            ' For an offline summary, points from this transaction that were recorded after the
            ' summary's last update and not yet exported to HQ are added both to the summary,
            ' dated at the history time, and to currentPoint. Example: a summary of 100 updated
            ' before a history row of 30 gives 130.
            If historyDate > updateDate Then
                If dtTransactionRewardPoint.Rows(0)("AlreadyExportToHQ") = enumYesOrNo.No Then
                    Dim dbTrans As MySqlClient.MySqlTransaction
                    dbTrans = conn.BeginTransaction(IsolationLevel.Serializable)
                    Try
                        RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(dbUtil, conn, dbTrans, dtTransactionRewardPoint.Rows(0)("TotalPoint"), memberID, FormatDateTimeForMySQL(historyDate), False)
                        dbTrans.Commit()
                    Catch ex As Exception
                        dbTrans.Rollback()
                    End Try

                    currentPoint = dtMemberSummaryPoint.Rows(0)("TotalPoint") + dtTransactionRewardPoint.Rows(0)("TotalPoint")
                Else
                    currentPoint = dtMemberSummaryPoint.Rows(0)("TotalPoint")
                End If
            Else
                currentPoint = dtMemberSummaryPoint.Rows(0)("TotalPoint")
            End If
        End If


        ' payPrice holds the points this transaction earned, which a void would take away.
        payPrice = dtTransactionRewardPoint.Rows(0)("TotalPoint")

        'passed void Point
        currentPoint -= payPrice
        If currentPoint < 0 Then
            'ตรวจสอบ setting ว่าอนุญาตให้คืนแต้มให้ติดลบได้ยังไง
            Dim dtTransactionRedeemPoint As DataTable = RewardRedeemPointMySQL.GetRedeemTransactionForPayment(dbUtil, conn, transID, transComID)
            ' A void also reverses the redeem payments, so their points are added back. Example: a
            ' balance of 80 with 100 earned gives -20; 30 redeemed brings it to 10, and the void
            ' may go ahead.
            For i As Integer = 0 To dtTransactionRedeemPoint.Rows.Count - 1
                currentPoint += dtTransactionRedeemPoint.Rows(i)("TotalRedeemPoint")
            Next

            If currentPoint < 0 Then
                ' The property's default is OnlyCanOverRemainingRewardPointWillReset, which falls
                ' into the refusing branch. The two allowing types ask for confirmation, and a No
                ' answer blocks the void.
                Select Case pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, _
                                                                                                   PosTypeClass.enumPromotionProgramPropertyType.ResetRewardPointType, _
                                                                                                   enumResetRewardPointType.OnlyCanOverRemainingRewardPointWillReset)
                    Case enumResetRewardPointType.AllowedNegativePoint, enumResetRewardPointType.AllowedFor2AndCanConfirmToAllowed3
                        If POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.ConfirmDialog(POSLanguageFunction.GetLanguageText(45, 49, "การคืนแต้มจะทำให้แต้มรวมติดลบ คุณยังต้องการยกเลิกใบเสร็จนี้หรือไม่"), "") = Windows.Forms.DialogResult.No Then
                            Return False
                        End If
                    Case Else
                        POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(45, 44, "ไม่อนุญาตให้ยกเลิกแต้มได้เนื่องจากการคืนแต้มจะทำให้แต้มติดลบ"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Error)
                        Return False
                End Select
            End If

        End If


        Return True

    End Function

    Public Shared Function SendVoidRewardPointToLogaSystem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                           ByVal transID As Integer, ByVal transComID As Integer, _
                                                           ByRef resultText As String) As Boolean
        ' Sends the reward void to the external link with both module flags False.
        Return RewardRedeemModule.SendVoidTransactionToLogaSystemProcess(dbUtil, conn, transID, transComID, False, False, resultText)
    End Function

    Public Shared Function SendVoidPaymentByRedeemAndDiscountFromRedeemToLogaSystem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                                    ByVal transID As Integer, ByVal transComID As Integer, _
                                                                                    ByRef resultText As String) As Boolean
        ' Sends the redeem payment and discount voids to the external link with both module flags
        ' True.
        Return RewardRedeemModule.SendVoidTransactionToLogaSystemProcess(dbUtil, conn, transID, transComID, True, True, resultText)
    End Function

    Public Shared Function ProcessAfterVoidTrasaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection) As Boolean
        ' After a void, pushes the point summary to HQ and returns whether that succeeded.
        Return RewardRedeemModule.SentPointSummaryToHQ(dbUtil, conn)
    End Function

    ''' <summary>
    ''' Closes every held redeem-discount row for this transaction and ties each one to this
    ''' transaction, in the caller's transaction. Always returns True with an empty resultText.
    ''' </summary>
    Public Shared Function FinalizeDiscountFromRedeemPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, ByVal transDetail As Data_TransactionDetail, _
                                                           ByVal paidStaffID As Integer, ByVal updateDate As String, ByRef resultText As String) As Boolean

        Dim dtDiscountFromRedeemTransaction As DataTable = RewardRedeemPointMySQL.GetHoldRedeemTransactionFromPayByVoucher(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID, True)

        For i As Integer = 0 To dtDiscountFromRedeemTransaction.Rows.Count - 1
            RewardRedeemPointMySQL.UpdateRedeemTransactionStatusFromDiscount(dbUtil, conn, dbTrans, _
                                                                             dtDiscountFromRedeemTransaction.Rows(i)("TransactionID"), dtDiscountFromRedeemTransaction.Rows(i)("ComputerID"), _
                                                                             transDetail.TransactionID, transDetail.ComputerID, enumTransactionStatus.Close, updateDate)
        Next

        resultText = ""
        Return True
    End Function

    ''' <summary>
    ''' Closes this transaction's redeem payment rows with a single update in the caller's
    ''' transaction.
    ''' </summary>
    Public Shared Function FinalizePayByRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, ByVal transDetail As Data_TransactionDetail, _
                                               ByRef arrayPaymentDetail As List(Of PaymentDetail_Data), ByVal paidStaffID As Integer, ByVal updateDate As String, ByRef resultText As String) As Boolean

        RewardRedeemPointMySQL.UpdateRedeemTransactionStatusFromPayment(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID, enumTransactionStatus.Close, updateDate)
        resultText = ""
        Return True
    End Function

#End Region

#Region "Cancel Not Complete Pay By Redeem Transaction"

    ''' <summary>
    ''' Clears held redeem payments up to a date in two steps, each committed on its own. First,
    ''' held payments that match an order transaction are closed. Then held payments with no
    ''' transaction have their points voided and are marked VoidFromSystem; a NotPass from the void
    ''' rolls this step back and returns False. A failure in the second step leaves the first step
    ''' committed.
    ''' </summary>
    Public Shared Function CancelNotCompletePaymentByRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                            ByVal shopID As Integer, ByVal voidStaffID As Integer, _
                                                            ByVal cancelUpToDate As Date, ByVal cancelFromComID As Integer) As Boolean

        Dim cancelDate As String = FormatDateForMySQL(cancelUpToDate)
        Dim updateDateTime As String = FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn))
        Dim totalCalculatePoint As Decimal
        Dim dummyint As Integer
        Dim idx As Integer
        Dim dtHoldTransaction As DataTable

        'Void match pay by redeem process
        dtHoldTransaction = RewardRedeemPointMySQL.GetHoldRedeemPaymentWithMatchInOrderTransaction(dbUtil, conn, shopID, cancelDate)
        If dtHoldTransaction.Rows.Count <> 0 Then
            Dim dbTrans As MySqlClient.MySqlTransaction
            dbTrans = conn.BeginTransaction(IsolationLevel.Serializable)
            Try
                For idx = 0 To dtHoldTransaction.Rows.Count - 1
                    RewardRedeemPointMySQL.UpdateRedeemTransactionStatusFromPayment(dbUtil, conn, dbTrans, dtHoldTransaction.Rows(idx)("PayForTransactionID"), dtHoldTransaction.Rows(idx)("PayForComputerID"), enumTransactionStatus.Close, updateDateTime)
                Next
                dbTrans.Commit()
            Catch ex As Exception
                dbTrans.Rollback()
                Return False
            End Try
        End If

        'Void not exist in orderheader'
        dtHoldTransaction = RewardRedeemPointMySQL.GetHoldRedeemPaymentWithNotExistTransaction(dbUtil, conn, shopID, cancelDate)
        If dtHoldTransaction.Rows.Count <> 0 Then
            Dim dbTrans As MySqlClient.MySqlTransaction
            dbTrans = conn.BeginTransaction(IsolationLevel.Serializable)
            Try
                For idx = 0 To dtHoldTransaction.Rows.Count - 1
                    If RewardRedeemModule.InsertVoidRewardPoint(dbUtil, conn, dbTrans, dtHoldTransaction.Rows(idx)("TransactionID"), dtHoldTransaction.Rows(idx)("ComputerID"), voidStaffID, cancelUpToDate, _
                                                                updateDateTime, cancelFromComID, "", 1, totalCalculatePoint, dummyint) = enumPOSErrorCode.NotPass Then
                        dbTrans.Rollback()
                        Return False
                    End If

                    RewardRedeemPointMySQL.VoidRedeemTransaction(dbUtil, conn, dbTrans, _
                                                                 dtHoldTransaction.Rows(idx)("TransactionID"), dtHoldTransaction.Rows(idx)("ComputerID"), _
                                                                 enumTransactionStatus.VoidFromSystem, voidStaffID, updateDateTime, "Cancel No Match Redeem Payment")

                Next
                dbTrans.Commit()
            Catch ex As Exception
                dbTrans.Rollback()
                Return False
            End Try
            ' The web send follows the second step only when it had rows and HasRedeemFeature is
            ' 2.
            If clsUtilData.POSShopProperty("HasRedeemFeature") = 2 Then RewardRedeemModule.SendDataToWebServiceViaPort(0)
        End If

        Return True
    End Function

#End Region

#Region "Redeem And Create List Of Voucher Coupon Number From Web Service"

    Public Shared Function RedeemAndCreateListOfVoucherCouponNumberFromWebService(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal shopID As Integer, _
                                                                                  ByVal memberID As Integer, ByVal createStaffID As Integer, ByVal voucherTypeID As Integer, ByVal currentDate As Date, _
                                                                                  ByVal noCreateCouponVoucher As Integer, ByRef voucherCouponExpireDate As Date(), ByRef voucherCouponNo As String(), ByRef redeemPoint As Decimal, ByRef currentPoint As Decimal, ByRef resultText As String) As Boolean

        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)

        ' Wraps the connection into a ClassGlobalVariable for the module, which fills the voucher
        ' numbers, expiry dates and point figures.
        Return RewardRedeemModule.RedeemListOfVoucherCouponNumberFromWebService(globalVar, memberID, shopID, createStaffID, voucherTypeID, currentDate, noCreateCouponVoucher, voucherCouponExpireDate, voucherCouponNo, redeemPoint, currentPoint, resultText)

    End Function

#End Region

#Region "Manage Reward Point"

    ''' <summary>
    ''' Moves history before the given date to backup inside one owned transaction, passing the
    ''' whole-month difference between that date and the server date. DateDiff by month counts month
    ''' boundaries, so 31 January to 1 March gives 2.
    ''' </summary>
    Public Shared Function ManageRewardPoint_TransferHistoryPointAndMoveRewardPointHistoryToBackup(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                                                    ByVal moveBeforeDate As Date, _
                                                                                                    ByRef resultText As String) As Boolean
        Dim currentDate As Date = POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn)
        Dim currentDateText As String = FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn))
        Dim monthDiff As Integer = DateDiff(DateInterval.Month, moveBeforeDate, currentDate)

        Dim dbTrans As MySqlClient.MySqlTransaction = conn.BeginTransaction(IsolationLevel.Serializable)
        Try
            RewardRedeemPointMySQL.TransferHistoryPointAndMoveRewardPointHistoryToBackup(dbUtil, conn, dbTrans, moveBeforeDate, monthDiff, currentDateText)
            dbTrans.Commit()
        Catch ex As Exception
            dbTrans.Rollback()
            resultText = ex.ToString
            Return False
        End Try

        resultText = ""
        Return True
    End Function

    ''' <summary>
    ''' Deletes backed-up history before the given date inside one owned transaction, stamped with
    ''' server time.
    ''' </summary>
    Public Shared Function ManageRewardPoint_ClearHistoryPointBackup(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                    ByVal clearBeforeDate As Date, _
                                                                    ByRef resultText As String) As Boolean
        Dim currentDate As Date = POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn)
        Dim currentDateText As String = FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn))

        Dim dbTrans As MySqlClient.MySqlTransaction = conn.BeginTransaction(IsolationLevel.Serializable)
        Try
            RewardRedeemPointMySQL.ClearRewardPointHistoryBackup(dbUtil, conn, dbTrans, clearBeforeDate, currentDateText)
            dbTrans.Commit()
        Catch ex As Exception
            dbTrans.Rollback()
            resultText = ex.ToString
            Return False
        End Try

        resultText = ""
        Return True
    End Function

#End Region

#Region "Reset Point to Zero"

    ''' <summary>
    ''' Resets members to zero points, retrying the whole read and write up to three times. Each
    ''' attempt re-reads server time and the members' current points outside the transaction. It
    ''' then inserts the reset rows and recalculates points after the reset inside a new
    ''' Serializable transaction, and startStep names the failing step in resultText. Example:
    ''' failures on attempts 1 and 2 followed by a success return True with empty text.
    ''' </summary>
    Public Shared Function ResetMemberRewardPointToZero(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                        ByVal resetGroupOfMemberID As String, ByVal resetdate As Date, ByRef resultText As String) As Boolean

        Dim success As Boolean = False
        Dim countError As Integer = 0

        While success = False

            'Set Value
            Dim currentDate As String = FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn))
            Dim startStep As String = "Get Member Current Reward Point."
            Dim maxPointHistoryID As Date = Date.MinValue
            ' maxPointHistoryID is passed to this read and then to the recalculation step.
            Dim dtMemberCurrentPoint As DataTable = RewardRedeemPointMySQL.ResetRewardPointToZero_GetMemberCurrentPoint(dbUtil, conn, resetGroupOfMemberID, resetdate, maxPointHistoryID)


            Dim dbTrans As MySqlClient.MySqlTransaction = conn.BeginTransaction(IsolationLevel.Serializable)
            Try

                startStep = "Insert Reset Point to RewardPointHistory."
                RewardRedeemPointMySQL.ResetRewardPointToZero_InsertResetPointToRewardPointHistory(dbUtil, conn, dbTrans, resetdate, currentDate, dtMemberCurrentPoint)

                startStep = "Calculate Current Point After Reset Point"
                RewardRedeemPointMySQL.ResetRewardPointToZero_CalculatePointAfterReset(dbUtil, conn, dbTrans, maxPointHistoryID, currentDate)

                dbTrans.Commit()
                success = True

            Catch ex As Exception
                countError = countError + 1
                dbTrans.Rollback()
                resultText = startStep & " : " & vbLf & ex.ToString
                ' countError reaches 3 on the third failure, which ends the retries with False.
                If countError > 2 Then
                    Return False
                End If
                Continue While
            End Try


        End While

        resultText = ""
        Return True
    End Function

#End Region

#Region "Prepaid"

    Public Shared Sub Prepaid_ManagePrepaidInfo(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection)
        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)

        ' Hands prepaid viewing and management to the prepaid module through a
        ' ClassGlobalVariable.
        Call PrepaidCardModule.ViewAndManagePrepaidInfo(globalVar)
    End Sub

    Public Shared Function Prepaid_TopupPrepaidWhenAddProduct(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                              ByVal transID As Integer, ByVal transComID As Integer, ByVal orderID As Integer, ByVal memberID As Integer, ByVal addAmount As Decimal, ByVal salePrice As Decimal, _
                                              ByVal dtPrepaidProduct As DataTable, ByRef resultText As String) As Boolean
        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)

        ' Top-up when a prepaid product is added; the prepaid module fills resultText on failure.
        Return PrepaidCardModule.TopupPrepaidWhenAddProduct(globalVar, transID, transComID, orderID, memberID, addAmount, salePrice, dtPrepaidProduct, resultText)
    End Function

    Public Shared Function Prepaid_FinalizeTopupData(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                                     ByVal transID As Integer, ByVal transComID As Integer, _
                                                     ByVal receiptNo As String, ByVal staffID As Integer, ByVal updateDate As String, _
                                                     ByRef resultText As String) As Boolean
        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)

        ' Finalizes top-ups in the caller's transaction with the receipt and staff.
        Return PrepaidCardModule.FinailizeTopupPrepaidCard(globalVar, dbTrans, transID, transComID, receiptNo, staffID, updateDate, _
                                                           resultText)

    End Function

    ''' <summary>
    ''' Void prints use the void-redeem and use-redeem point types, and other prints use the
    ''' void-order-detail and earn types, passed as one comma list.
    ''' </summary>
    Public Shared Function Prepaid_CardHistoryForPrintReceipt(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                              ByVal transID As Integer, ByVal transComID As Integer, ByVal isForVoid As Boolean) As DataTable
        Dim pointTypeList As String

        If isForVoid Then
            pointTypeList = enumPointType.VoidPointFromRedeemPayment & ", " & enumPointType.UsePointFromRedeemPayment
        Else
            pointTypeList = enumPointType.VoidPointFromVoidOrderDetail & ", " & enumPointType.EarnPointFromOrderDetail
        End If

        Return PrepaidCardSQL.GetPrepaidCardHistoryForPrintReceipt(dbUtil, conn, transID, transComID, pointTypeList)

    End Function

    Public Shared Function Prepaid_CheckCanPayTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal transDetail As POSTypeClass.Data_TransactionDetail) As Boolean

        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)
        ' Whether the transaction can be paid, as decided by the prepaid module.
        Return PrepaidCardModule.CanPayThisTransaction(globalVar, transDetail)

    End Function

    Public Shared Function Prepaid_CheckCanVoidTransaction(ByVal dbUtil As CDBUtil, _
                                                           ByVal conn As MySqlClient.MySqlConnection, _
                                                           ByVal transID As Integer, ByVal transComID As Integer, _
                                                           ByRef voidNote As String, ByRef hasPrepaidTopupOrPayment As Boolean) As Boolean
        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)
        ' Prepaid void check; also reports whether the transaction has any prepaid top-up or
        ' payment.
        Return PrepaidCardModule.CheckCanVoidTransactionForPrepaidTopupOrPayment(globalVar, transID, transComID, voidNote, hasPrepaidTopupOrPayment)
    End Function

    Public Shared Function Prepaid_VoidTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal objTrans As MySqlClient.MySqlTransaction, _
                                                   ByVal transID As Integer, ByVal transComID As Integer, _
                                                   ByVal voidStaffID As Integer, ByVal voidDate As Date, ByVal insertDateTime As String, _
                                                   ByVal insertFromComID As Integer, ByVal voidNote As String) As Boolean


        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)
        ' Voids prepaid top-ups or payments in the caller's transaction.
        Return PrepaidCardModule.VoidTransactionForPrepaidTopupOrPayment(globalVar, objTrans, transID, transComID, voidStaffID, voidDate, insertDateTime, insertFromComID, voidNote)
    End Function

    Public Shared Function Prepaid_CanPayThisPayment(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal transDetail As Data_TransactionDetail, ByVal dtPayType As DataTable, ByVal payIndex As Integer) As Boolean

        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)
        ' Whether this pay type can pay the transaction by prepaid.
        Return PrepaidCardModule.CanThisTransactionPayByPrepaid(globalVar, transDetail.TransactionID, transDetail.ComputerID, dtPayType, payIndex)

    End Function

#Region "Send Prepaid Data Via Web Service"

    Public Shared Sub SendRewardDataViaDataWebService(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection)
        ' Sends reward data through port 0 when HasRedeemFeature is 2.
        If clsUtilData.POSShopProperty("HasRedeemFeature") = 2 Then RewardRedeemModule.SendDataToWebServiceViaPort(0)
    End Sub

    Public Shared Sub Prepaid_SendPrepaidDataViaDataWebService(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection)
        ' Sends prepaid data through port 1 when the prepaid feature is online.
        If clsUtilData.POSPrepaidFeatureType = enumPrepaidFeature.UseOnline Then RewardRedeemModule.SendDataToWebServiceViaPort(1)
    End Sub

    Public Shared Sub Prepaid_SendPrepaidDataViaDataWebServiceForValueDesignCardInfo(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection)
        ' Sends in the prepaid send mode with no feature check.
        RewardRedeemModule.SendDataToWebServiceViaPort(enumSendMode.SendPrepaidToWebService)
    End Sub

#End Region

#Region "Pay By Prepaid"
    ''' <summary>
    ''' Shows the prepaid payment dialog. On cancel it returns False; otherwise it inserts or
    ''' updates the prepaid line with the card and balance details and sets payPrice and
    ''' indexInList.
    ''' </summary>
    Public Shared Function PayByPrepaid(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                           ByVal transDetail As Data_TransactionDetail, ByRef arrayPaymentDetail As List(Of PaymentDetail_Data), _
                                           ByVal dtPayType As DataTable, ByVal payTypeIndex As Integer, ByVal totalPayPrice As Decimal, _
                                           ByVal authoStaffID As Integer, ByVal authoReason As String, ByRef payPrice As Decimal, ByRef indexInList As Integer) As Boolean

        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)
        Dim frm As New frmPayByPrepaid(globalVar, transDetail, dtPayType, payTypeIndex, totalPayPrice, arrayPaymentDetail)

        frm.ShowDialog()

        If frm.ClickCancel Then Return False

        indexInList = PaymentDetail_Data.InsertOrUpdatePayByPrepaidCardInList(arrayPaymentDetail, dtPayType, payTypeIndex, _
                                                                     frm.PaymentResult.PayPrice, frm.PaymentResult.CardID, frm.PaymentResult.CardProductLevelID, _
                                                                     frm.PaymentResult.EDCPayDetailID, frm.PaymentResult.CreditCardNumber, frm.PaymentResult.CardCurrentAmountMoney, _
                                                                     POSShopVAT, authoStaffID, authoReason)
        payPrice = frm.PaymentResult.PayPrice
        Return True
    End Function

    ''' <summary>
    ''' At the first smart-card payment, stamps the receipt number and paid staff onto prepaid
    ''' history rows of the listed types, then triggers the prepaid send when online. Always returns
    ''' True.
    ''' </summary>
    Public Shared Function Prepaid_FinalizePayByPrepaid(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, ByVal dbTrans As MySqlClient.MySqlTransaction, _
                                                        ByVal transDetail As Data_TransactionDetail, ByRef arrayPaymentDetail As List(Of PaymentDetail_Data), _
                                                        ByVal receiptNo As String, ByVal paidStaffID As Integer, ByVal updateDate As String, ByRef resultText As String) As Boolean

        'Insert Into Prepaid Point History
        resultText = ""

        Dim isFound As Boolean
        For Each payItem As PaymentDetail_Data In arrayPaymentDetail
            If payItem.PayTypeID = enumPayType.SmartCardPayType Then
                Dim transactionTypeList As String = POSTypeClass.enumPointType.VoidPointFromVoidOrderDetail & ", " & 6 & ", " & POSTypeClass.enumPointType.VoidPointFromRedeemPayment
                Call PrepaidCardSQL.UpdateReceiptNoAndPaidStaffInPrepaidPointHistory(dbUtil, conn, dbTrans, transDetail.TransactionID, transDetail.ComputerID, transactionTypeList, receiptNo, paidStaffID)
                If clsUtilData.POSPrepaidFeatureType = enumPrepaidFeature.UseOnline Then RewardRedeemModule.SendDataToWebServiceViaPort(1)
                isFound = True
                ' One update covers the whole transaction, however many smart-card lines it has.
                Exit For
            End If
        Next

        Return True
    End Function

#End Region

#Region "Pay By Preapaid For KDS"

    ''' <summary>
    ''' Builds the single prepaid payment line for a KDS transaction from the member's first card.
    ''' Fails with resultText when the card check fails, or when canPayOnlyOneCard is set and the
    ''' balance is short. Otherwise it pays the lesser of the grand total and the balance. Example:
    ''' a total of 300 with 500 on the card pays 300 and leaves 200.
    ''' </summary>
    Public Shared Function Prepaid_PayByPreapaidForKDSTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                            ByVal transDetail As Data_TransactionDetail, ByVal dtPrepaidPayType As DataTable, ByVal memberID As Integer, _
                                            ByVal canPayOnlyOneCard As Boolean, ByRef previousCardAmount As Decimal, ByRef currentCardAmount As Decimal, _
                                            ByRef arrayPaymentDetail As List(Of PaymentDetail_Data), ByRef resultText As String) As Boolean


        Dim globalVar As New ClassGlobalVariable(dbUtil, conn)

        Dim totalPayPrice As Decimal = transDetail.TransactionSummary.fGrandTotalPrice
        Dim paymentAmount As Decimal
        Dim remainCardAmount As Decimal

        'Check Has Prepaid Card
        arrayPaymentDetail = New List(Of PaymentDetail_Data)
        Dim dtPrepaidCard As DataTable = PrepaidCardSQL.GetPrepaidCardInfoFromMember(globalVar.POSDBUtil, globalVar.POSConn, memberID)
        ' arrayPaymentDetail is replaced before the check, so a failure returns an empty list.
        If Not PrepaidCardModule.CheckPrepaidCardInfoFromDataTableForKDSTransaction(globalVar, transDetail, dtPrepaidCard, resultText) Then Return False
        paymentAmount = dtPrepaidCard.Rows(0)("CurrentAmountMoney")

        'Pay
        If canPayOnlyOneCard AndAlso paymentAmount < totalPayPrice Then
            ' Example: a balance of 200 against a total of 300 with one card only gives this
            ' message and False.
            resultText = POSLanguageFunction.GetLanguageText(17, 3, "จำนวนเงินในบัตรมี") & " " & Format(paymentAmount, clsUtilData.StringFormat_Price) & " " & POSLanguageFunction.GetLanguageText(17, 4, " ซึ่งไม่เพียงพอกับจำนวนเงินที่ต้องจ่าย")
            Return False
        End If
        ' When more than one card may pay, this card pays no more than it holds and the rest is
        ' left to the next payment.
        If paymentAmount < totalPayPrice Then totalPayPrice = paymentAmount

        ' The card balance left after this payment, returned as currentCardAmount.
        remainCardAmount = paymentAmount - totalPayPrice

        PaymentDetail_Data.InsertOrUpdatePayBySmartcardPrepaidDetailInList(arrayPaymentDetail, dtPrepaidPayType, 0, _
                                                                                 totalPayPrice, dtPrepaidCard.Rows(0)("CardID"), _
                                                                                 dtPrepaidCard.Rows(0)("ProductLevelID"), dtPrepaidCard.Rows(0)("CardNo"), _
                                                                                 remainCardAmount, _
                                                                                 clsUtilData.POSShopVAT, enumAuthoPermission.NoPermission, "")

        ' previousCardAmount is the card balance before payment.
        previousCardAmount = paymentAmount
        currentCardAmount = remainCardAmount
        resultText = ""

        Return True

    End Function

#End Region

    Public Shared Function Prepaid_GetPrepaidForThisMember(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                    ByVal memberID As Integer) As DataTable
        ' Prepaid card rows for the member.
        Return PrepaidCardSQL.GetPrepaidCardInfoFromMember(dbUtil, conn, memberID)
    End Function

    Public Shared Function Prepaid_DeletePaymentByPrepaidFromList(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                ByVal transDetail As Data_TransactionDetail, _
                                                                ByVal cardID As Integer, ByVal cardProductLevelID As Integer, ByVal cardPayID As Integer, _
                                                                ByVal voidStaffID As Integer, ByVal voidDate As Date, ByVal insertFromComID As Integer) As Boolean
        ' Removes one prepaid payment line through the prepaid module.
        Return PrepaidCardModule.DeletePaymentByPrepaid(dbUtil, conn, transDetail, cardID, cardProductLevelID, cardPayID, voidStaffID, voidDate, insertFromComID)
    End Function


#End Region

#Region "Member Promotion Package"

    Public Shared Sub MemberPromotionPackage_SendPromotionPackageDataViaDataWebService(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection)
        ' Sends promotion-package data only when that feature is online.
        If clsUtilData.POSMemberPromotionPackageFeature = enumMemberPromotionPackageMode.UseOnline Then RewardRedeemModule.SendDataToWebServiceViaPort(enumSendMode.SendPromotionPackageToWebService)
    End Sub

    Public Shared Function MemberPromotionPackage_SendPromotionPackageDataSetViaClsWebService(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                                              ByVal packageID() As String, ByRef resultText As String) As Boolean
        ' Sends the given packages to HQ, with resultText describing any failure.
        Return PromotionPackageModule.SendMemberPromotionPackageDataSetToHQViaClsWebService(dbUtil, conn, packageID, resultText)
    End Function


#End Region

#Region "Manage Reward Point"

    Public Shared Function ManageRewardPoint_SetPointForExpireDate(ByVal dbUtil As CDBUtil, ByVal conn As MySqlClient.MySqlConnection, _
                                                                   ByVal resetPointBeforeDate As Date, ByVal logFileName As String, _
                                                                   ByRef resultText As String) As Boolean
        ' Sets up points for the reset before the given date, logging to the named file.
        Return RewardRedeemModule.CreatePointForResetRewardPointBeforeDate(dbUtil, conn, resetPointBeforeDate, logFileName, resultText)
    End Function

#End Region

End Class
