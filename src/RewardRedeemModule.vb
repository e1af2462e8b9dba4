' Records, voids and synchronises member reward points and redeem points for the point-of-sale
' front end. It writes RewardPointHistory rows, redeem order transactions and a per-member point
' summary through RewardRedeemPointMySQL and related helpers inside MySQL transactions. Saving a
' redeem writes history, header, details and the summary change in one serializable transaction,
' then may build a sale document and push history to headquarters. Voids go through
' InsertVoidRewardPoint, which mirrors each original history row with a negated row and lowers the
' summary by the same total. Behaviour is switched by shared clsUtilData state, chiefly shop
' property HasRedeemFeature (value 2 gates every headquarters web-service call here) and
' POSThirdPartyRewardSystem, which routes payment redeems through ClassLibPonta. Batch expiry of
' old points and a per-order VAT and service-charge split are also kept here.
Imports System.Data.OleDb
Imports System.Text
Imports MySql.Data.MySqlClient
Imports pRoMiSeProgramProperty.ProgramPropertyFunction
Imports POSMySQL.POSControl
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports POSDBSQLFront
Imports POSDBSQLFront.POSUtilSQL
Imports POSDBSQLFront.POSManageTransaction
Imports POSTypeClass
Imports pRoMiSeUtil.pRoMiSeUtil
Imports FrontUtil
Imports FrontCenterObjectLib
Imports POSCreateCouponVoucherNo.POSAutoCreateCouponVoucher
Imports TransferTransAndGenSaleDoc.POSTransferTransactionAndGenerateSaleDocument

Module RewardRedeemModule

    ''' <summary>
    ''' Modes for program property 107, which InsertVoidRewardPoint reads when a void leaves the
    ''' balance below zero. Only VOIDREWARDPOINT_RESETZERO_WHENLESSTHAN_ZERO changes anything there;
    ''' any other value keeps the negative balance as computed.
    ''' </summary>
    Friend Const VOIDREWARDPOINT_NOTALLOWLESSTHAN_ZERO As Integer = 0
    Friend Const VOIDREWARDPOINT_ALLOWLESSTHAN_ZERO As Integer = 1
    Friend Const VOIDREWARDPOINT_RESETZERO_WHENLESSTHAN_ZERO As Integer = 2

#Region "Reward Point"

#Region "Reward Point --> Cancel/ Void Reward Point"

    ''' <summary>
    ''' Reverses the reward points (isForVoidRedeem = 0) or redeem points (any other value) of one
    ''' transaction. For every matching history row it writes a row of the void type with the point
    ''' change negated, then lowers the member summary by the summed original changes. The caller
    ''' owns the transaction, commits or rolls back, and receives any exception. Results come back
    ''' only through the ByRef values: returnTotalPoint is the balance after the void and
    ''' voidPointType is the history type written. Both exits return 0, so with no history rows
    ''' returnTotalPoint and voidPointType keep whatever the caller passed in.
    ''' </summary>
    Friend Function InsertVoidRewardPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal dbTrans As MySqlTransaction, ByVal transactionID As Integer, ByVal computerID As Integer, ByVal voidStaffID As Integer, ByVal voidDate As DateTime, ByVal insertDateTime As String, ByVal insertFromComID As Integer, ByVal voidNote As String, ByVal isForVoidRedeem As Integer, ByRef returnTotalPoint As Decimal, ByRef voidPointType As Integer) As Integer

        Dim totalPoint, totalDeductPoint As Decimal
        Dim dtRewardHistory, dtPointHistoryField As DataTable
        ' Read once and reused for every history insert made by this call, including the reset
        ' row.
        dtPointHistoryField = GetTableInfo(dbUtil, conn, dbTrans, "RewardPointHistory")
        Dim rewardPointType As Integer
        ' Selects which original rows are reversed. A reward void uses type 1 rows. A redeem void
        ' uses type 3 rows, the type AddRedeemTransactionToDB writes for a redeem.
        If isForVoidRedeem = 0 Then
            rewardPointType = 1
        Else
            rewardPointType = 3
        End If
        dtRewardHistory = RewardRedeemPointMySQL.GetRewardPointHistory(dbUtil, conn, dbTrans, transactionID, computerID, rewardPointType)

        If dtRewardHistory.Rows.Count = 0 Then
            'No Data About Reward Point, So....Stop The Process
            Return 0
        End If
        ' Member and starting balance come from the first history row only; all rows of the
        ' transaction are treated as belonging to that member.
        Dim memID As Integer = CInt(dtRewardHistory.Rows(0)("MemberID"))
        Dim shopCode As String
        Dim shopName As String = ""

        ' With offline members enabled and a member ID of zero or below, the starting balance is
        ' the first history row's own TotalPoint instead of the member summary, and the void note
        ' gets a prefix. The summary update further down is also skipped for such IDs.
        If memID <= 0 And clsUtilData.POSHasOfflineMemberForReward Then
            totalPoint = CDec(dtRewardHistory.Rows(0)("TotalPoint"))
            voidNote = "Void Offline Member : " & voidNote
        Else
            ' For a normal member the starting balance is the summary total, read through the
            ' caller's transaction.
            totalPoint = MemberTotalRewardPoint(dbUtil, conn, dbTrans, memID)
        End If

        If isForVoidRedeem = 0 Then
            voidPointType = 2 '2 = Void Reward Point
        Else
            voidPointType = 4 '4 = Void Redeem Point
        End If
        returnTotalPoint = 0 'Init this value before use in function
        ' Each void row carries the running balance before its own change. Example: balance 100
        ' with original rows of 30 and 20 writes void rows with balances 100 and 70 and changes
        ' -30 and -20, leaving totalPoint at 50 and totalDeductPoint at 50.
        For i As Integer = 0 To dtRewardHistory.Rows.Count - 1

            ' Null ShopCode and ShopName values are overwritten with empty strings in the fetched
            ' table before CStr, which would throw on DBNull. A table without the column yields an
            ' empty string.
            If dtRewardHistory.Columns.Contains("ShopCode") Then
                If IsDBNull(dtRewardHistory.Rows(i)("ShopCode")) Then dtRewardHistory.Rows(i)("ShopCode") = ""
                shopCode = CStr(dtRewardHistory.Rows(i)("ShopCode"))
            Else
                shopCode = ""
            End If
            If dtRewardHistory.Columns.Contains("ShopName") Then
                If IsDBNull(dtRewardHistory.Rows(i)("ShopName")) Then dtRewardHistory.Rows(i)("ShopName") = ""
                shopName = CStr(dtRewardHistory.Rows(i)("ShopName"))
            Else
                shopName = ""
            End If

            ' Shop ID, receipt number, receipt price and point price are copied unchanged from the
            ' original row. Only the point change is negated, and the staff, date, computer and
            ' note are those of the void.
            InsertRewardPointHistoryIntoDatabase(dbUtil, conn, dbTrans, dtPointHistoryField, insertFromComID, transactionID, computerID, voidPointType, CInt(dtRewardHistory.Rows(i)("ShopID")), shopCode, shopName, clsUtilData.POSBrandID, CStr(dtRewardHistory.Rows(i)("ReceiptNumber")), CDec(dtRewardHistory.Rows(i)("ReceiptPrice")), CDec(dtRewardHistory.Rows(i)("TotalPointPrice")), totalPoint, CDec(-dtRewardHistory.Rows(i)("TotalPoint")), voidDate, memID, voidStaffID, insertDateTime, voidNote)
            totalDeductPoint += dtRewardHistory.Rows(i)("TotalPoint")

            totalPoint -= dtRewardHistory.Rows(i)("TotalPoint")
        Next

        ' Example with the reset mode set: balance 40 and voided rows of 30 and 20 give totalPoint
        ' -10. A type 5 row with change +10 is written, totalDeductPoint becomes 50 - 10 = 40, the
        ' summary drops by 40, and 0 is returned. In any other mode the summary drops by the full
        ' 50 and -10 is returned.
        If totalPoint < 0 Then 'Current Point After Void Is Less Than Zero
            Dim adjustVoidPoint_LessThanZero As Integer = GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 107, 0)
            If adjustVoidPoint_LessThanZero = VOIDREWARDPOINT_RESETZERO_WHENLESSTHAN_ZERO Then 'Reset Current Point To Zero
                If dtRewardHistory.Columns.Contains("ShopCode") Then
                    If IsDBNull(dtRewardHistory.Rows(0)("ShopCode")) Then dtRewardHistory.Rows(0)("ShopCode") = ""
                    shopCode = CStr(dtRewardHistory.Rows(0)("ShopCode"))
                Else
                    shopCode = ""
                End If
                If dtRewardHistory.Columns.Contains("ShopName") Then
                    If IsDBNull(dtRewardHistory.Rows(0)("ShopName")) Then dtRewardHistory.Rows(0)("ShopName") = ""
                    shopName = CStr(dtRewardHistory.Rows(0)("ShopName"))
                Else
                    shopName = ""
                End If

                ' The adjusting row takes shop and receipt from the first original row. It has
                ' zero prices, the negative balance as its balance, -totalPoint (positive here) as
                ' its change, and type 5.
                InsertRewardPointHistoryIntoDatabase(dbUtil, conn, dbTrans, dtPointHistoryField, insertFromComID, transactionID, computerID, 5, CInt(dtRewardHistory.Rows(0)("ShopID")), shopCode, shopName, clsUtilData.POSBrandID, CStr(dtRewardHistory.Rows(0)("ReceiptNumber")), 0, 0, totalPoint, -totalPoint, voidDate, memID, voidStaffID, insertDateTime, "Adjust Void Reward Point To Zero")
                ' The reset row's change is taken off the deduction, so the summary update below
                ' brings the balance to zero as the history does.
                totalDeductPoint += totalPoint
                totalPoint = 0
            End If
        End If

        'Update Reward Point On Summary Table
        If memID > 0 Then
            ' One negative change covers all rows of the void. Delta-style calls in this module
            ' pass False, while the headquarters refresh paths pass True with the TotalPoint that
            ' headquarters returned.
            InsertOrUpdateRewardPointSummary(dbUtil, conn, dbTrans, -totalDeductPoint, memID, insertDateTime, False)
        End If
        returnTotalPoint = totalPoint 'Return Current Total Point For Address Money transaction

        Return 0
    End Function

#End Region

#Region "Reward Redeem --> Get Member Reward Detail For Redeem"

    ''' <summary>
    ''' Builds the MemberPoint_Data used for redeeming from the first row of dtMemberDetail plus the
    ''' member's summary balance. In each branch a missing summary row gives balance 0 and offline,
    ''' and otherwise OnlineStatus 0 means offline. HasRedeemFeature = 1 then forces online, and a
    ''' member still offline is reported with a balance of 0. dtMemberDetail must hold at least one
    ''' row, or the indexing throws.
    ''' </summary>
    Friend Function GetMemberPointData(ByVal clsVariable As ClassGlobalVariable, ByVal dtMemberDetail As DataTable) As MemberPoint_Data

        Dim memberOnline As Boolean
        Dim totalPoint As Decimal
        Dim dtMemberPoint As DataTable
        Select Case clsUtilData.POSThirdPartyRewardSystem
            Case RewardPoint3rdParty.PONTA

                dtMemberPoint = GetMemberTotalRewardPoint(clsVariable.POSDBUtil, clsVariable.POSConn, CInt(dtMemberDetail.Rows(0)("MemberID")))
                memberOnline = False
                If dtMemberPoint.Rows.Count = 0 Then
                    totalPoint = 0
                Else
                    totalPoint = CDec(dtMemberPoint.Rows(0)("TotalPoint"))
                    If dtMemberPoint.Rows(0)("OnlineStatus") = 0 Then
                        memberOnline = False
                    Else
                        memberOnline = True
                    End If
                End If

                ' This override comes after the OnlineStatus check, so with HasRedeemFeature = 1
                ' the summary balance is reported even when OnlineStatus is 0.
                If clsUtilData.POSShopProperty("HasRedeemFeature") = 1 Then memberOnline = True 'Shop Has Redeem Point Feature, Offline member can redeem all its reward point also.
                If memberOnline = False Then
                    totalPoint = 0
                End If

            Case Else
                dtMemberPoint = GetMemberTotalRewardPoint(clsVariable.POSDBUtil, clsVariable.POSConn, CInt(dtMemberDetail.Rows(0)("MemberID")))
                memberOnline = False
                If dtMemberPoint.Rows.Count = 0 Then
                    totalPoint = 0
                Else
                    totalPoint = CDec(dtMemberPoint.Rows(0)("TotalPoint"))
                    If dtMemberPoint.Rows(0)("OnlineStatus") = 0 Then
                        memberOnline = False
                    Else
                        memberOnline = True
                    End If
                End If

                If clsUtilData.POSShopProperty("HasRedeemFeature") = 1 Then memberOnline = True 'Shop Has Redeem Point Feature, Offline member can redeem all its reward point also.
                If memberOnline = False Then
                    totalPoint = 0
                End If
        End Select


        ' These writes go into the caller's DataTable, so the nulls are also gone for any later
        ' reader of that table.
        If IsDBNull(dtMemberDetail.Rows(0)("MemberTelephone")) Then dtMemberDetail.Rows(0)("MemberTelephone") = ""
        If IsDBNull(dtMemberDetail.Rows(0)("MemberMobile")) Then dtMemberDetail.Rows(0)("MemberMobile") = ""
        Dim memberExpire As Date
        ' A null expiration leaves memberExpire as Nothing, which is Date.MinValue, and that value
        ' is what NewMemberPoint receives.
        If Not IsDBNull(dtMemberDetail.Rows(0)("MemberExpiration")) Then memberExpire = CDate(dtMemberDetail.Rows(0)("MemberExpiration")) Else memberExpire = Nothing
        Return MemberPoint_Data.NewMemberPoint(CInt(dtMemberDetail.Rows(0)("MemberID")), CStr(dtMemberDetail.Rows(0)("MemberCode")), CInt(dtMemberDetail.Rows(0)("MemberGroupID")), CStr(dtMemberDetail.Rows(0)("MemberFirstName")), CStr(dtMemberDetail.Rows(0)("MemberLastName")), CStr(dtMemberDetail.Rows(0)("MemberTelephone")), CStr(dtMemberDetail.Rows(0)("MemberMobile")), memberExpire, totalPoint, memberOnline)

    End Function

    ''' <summary>
    ''' Validates a typed member code and loads the member's detail into dtMemberDetail. At the
    ''' first failed check it shows a localized message and returns False: blank code, member not
    ''' found, no detail row, not activated, or expired. The lookup is local when shop property
    ''' SearchMemberOnline is 0, otherwise it uses GetMemberFromHqSetMemberLocal with the current
    ''' shop ID.
    ''' </summary>
    Friend Function SearchMemberAndRewardPointFromCode(ByVal clsVariable As ClassGlobalVariable, ByVal memberCode As String, ByRef dtMemberDetail As DataTable) As Boolean
        Dim dbTrans As MySqlTransaction

        Dim errMessage As String = ""
        ' Trim makes a code made only of spaces count as blank.
        If Trim(memberCode) = "" Then
            MessageDialog(POSLanguageFunction.GetLanguageText(45, 27, "กรุณาใส่รหัสสมาชิกก่อน"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If

        'Search Member
        Dim memInfo As New clsMemberInfo
        If clsUtilData.POSShopProperty("SearchMemberOnline") = 0 Then
            If FrontObjLib.GetMemberInfoFromMemberCode(clsVariable.POSConn, clsVariable.POSDBUtil, memberCode, memInfo) = False Then 'Not Found Member
                MessageDialog(POSLanguageFunction.GetLanguageText(45, 28, "ไม่พบสมาชิกที่ใช้รหัสนี้ในฐานข้อมูล กรุณาตรวจสอบรหัสใหม่อีกครั้ง"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                Return False
            End If
        Else
            If FrontObjLib.GetMemberFromHqSetMemberLocal(clsVariable.POSConn, clsVariable.POSDBUtil, clsUtilData.POSShopID, memberCode, memInfo) = False Then 'Not Found Member
                MessageDialog(POSLanguageFunction.GetLanguageText(45, 28, "ไม่พบสมาชิกที่ใช้รหัสนี้ในฐานข้อมูล กรุณาตรวจสอบรหัสใหม่อีกครั้ง"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        dtMemberDetail = POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, memInfo.iMemberID)
        If dtMemberDetail.Rows.Count = 0 Then
            MessageDialog(POSLanguageFunction.GetLanguageText(45, 28, "ไม่พบสมาชิกที่ใช้รหัสนี้ในฐานข้อมูล กรุณาตรวจสอบรหัสใหม่อีกครั้ง"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If

        ' Activated is compared as a number: 0 blocks the member and any other value goes on to
        ' the expiry check.
        If dtMemberDetail.Rows(0)("Activated") = 0 Then 'Member Not Active
            MessageDialog(POSLanguageFunction.GetLanguageText(45, 29, "สถานะของสมาชิกผู้นี้ไม่อยู่ในสถานะแอ็คทีฟ กรุณาติดต่อเจ้าหน้าที่ด้วย"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        Else
            If Not IsDBNull(dtMemberDetail.Rows(0)("MemberExpiration")) Then
                ' The day difference is negative only when the expiration falls before the POS
                ' business date, so a member expiring today is still accepted. Example: expiry on
                ' the 10th with POS date the 11th gives -1 and is rejected.
                If DateDiff(DateInterval.Day, clsUtilData.POSCurrentDate, CDate(dtMemberDetail.Rows(0)("MemberExpiration"))) < 0 Then 'Member Expired
                    MessageDialog(POSLanguageFunction.GetLanguageText(10, 32, "สมาชิกผู้นี้หมดอายุแล้ว กรุณาติดต่อเจ้าหน้าที่ด้วย"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If
        End If

        ' Only with local search and HasRedeemFeature = 2 is the summary refreshed from the
        ' headquarters web service. A failed call aborts with the service's error text. On success
        ' the total is written for resultPoint.MemberID, the ID the service returned, in a
        ' transaction of its own that is committed before True is returned.
        If clsUtilData.POSShopProperty("SearchMemberOnline") = 0 And clsUtilData.POSShopProperty("HasRedeemFeature") = 2 Then
            Dim resultPoint As New ClspRoMiSeForWeb.WSV6.SummaryPoint_Data
            If ClspRoMiSeForWeb.CallWebservice.SummaryPoint(CInt(dtMemberDetail.Rows(0)("MemberID")), resultPoint, errMessage) = False Then
                MessageDialog(errMessage, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                Return False
            Else
                dbTrans = clsVariable.POSConn.BeginTransaction
                Try
                    RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, resultPoint.TotalPoint, resultPoint.MemberID, FormatDateTimeForMySQL(resultPoint.UpdatePoint), True)
                    dbTrans.Commit()
                Catch ex As Exception
                    dbTrans.Rollback()
                    MessageDialog(ex.ToString, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Error)
                    Return False
                End Try
            End If
        End If

        Return True
    End Function

#End Region

#Region "Update & Get Reward Point Detail From HQ"

    ''' <summary>
    ''' Refreshes one member's local point summary from headquarters and returns True with no work
    ''' when HasRedeemFeature is not 2. A web-service failure shows the error and returns False. A
    ''' reply for a different member ID returns False without a message. Otherwise the headquarters
    ''' total and its update time are written in a transaction of its own, which is rolled back with
    ''' a message on error.
    ''' </summary>
    Friend Function UpdateMemberSummaryPointFromHQ(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal memberID As Integer) As Boolean

        If clsUtilData.POSShopProperty("HasRedeemFeature") <> 2 Then Return True

        Dim dbTrans As MySqlTransaction
        Dim errMessage As String = ""
        Dim resultPoint As New ClspRoMiSeForWeb.WSV6.SummaryPoint_Data
        If ClspRoMiSeForWeb.CallWebservice.SummaryPoint(memberID, resultPoint, errMessage) = False Then
            MessageDialog(errMessage, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        Else
            If memberID <> resultPoint.MemberID Then 'Not Same Member
                Return False
            Else
                dbTrans = conn.BeginTransaction
                Try
                    RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(dbUtil, conn, dbTrans, resultPoint.TotalPoint, resultPoint.MemberID, FormatDateTimeForMySQL(resultPoint.UpdatePoint), True)
                    dbTrans.Commit()
                Catch ex As Exception
                    dbTrans.Rollback()
                    MessageDialog(ex.ToString, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Error)
                    Return False
                End Try
            End If

        End If

        Return True

    End Function

#End Region

#Region "Add New Redeem Transaction"

    ''' <summary>
    ''' Saves a redeem. It first stamps shop, staff, date and note from clsUtilData into
    ''' addRedeemTrans. Then, in one serializable transaction, it allocates a transaction ID and
    ''' receipt number, writes a type 3 history row, the redeem header and details, lowers the
    ''' member summary and records coupon or voucher creation. isForPaymentType 0 is an ordinary
    ''' redeem stored with point type 2; any other value is payment or discount by points, stored as
    ''' type 9. Any error rolls back the whole set, adds an error detail and returns False with the
    ''' exception text in resultText.
    ''' </summary>
    Friend Function AddRedeemTransactionToDB(ByVal clsVariable As ClassGlobalVariable, ByRef addRedeemTrans As RedeemOrderTransaction_Data, ByVal redeemNote As String, ByVal isForPaymentType As Integer, ByVal isRedeemFromFront As Boolean, ByRef updateDate As DateTime, ByRef resultText As String) As Boolean

        Dim dbTrans As MySqlTransaction

        addRedeemTrans.ShopID = clsUtilData.POSShopID
        addRedeemTrans.ShopName = CStr(clsUtilData.POSShopProperty("ProductLevelName"))
        addRedeemTrans.DocType = 60 'Redeem
        addRedeemTrans.RedeemStaffID = clsUtilData.POSStaffData.iStaffID
        addRedeemTrans.RedeemStaffName = clsUtilData.POSStaffData.szStaffCode & "  " & clsUtilData.POSStaffData.szStaffFirstName
        addRedeemTrans.RedeemDate = clsUtilData.POSCurrentDate 'New Function Already State POS Current Date To Front Program Date
        addRedeemTrans.RedeemNote = redeemNote

        Dim errMessage As String
        Dim newTransID, pointType As Integer
        Dim isCreateVoucherCouponNo As Boolean

        Dim voucherExpire As String
        Dim updateTime As String
        Dim currentReceiptNumberForCreateVoucherCoupon As String
        If isForPaymentType = 0 Then 'For Redeem Reward Point
            pointType = 2
        Else
            pointType = 9 'For Payment or Discount By Reward Point
        End If

        addRedeemTrans.IsForPayment = isForPaymentType
        ' Server time is taken once; updateDate returns it to the caller, and its MySQL text
        ' updateTime stamps every row and the sale document below.
        updateDate = GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
        updateTime = FormatDateTimeForMySQL(updateDate)
        currentReceiptNumberForCreateVoucherCoupon = ""

        'SO...Add New Redeem Data To Database
        isCreateVoucherCouponNo = False
        ' Serializable isolation covers the ID and receipt allocation and all the inserts, and
        ' none of the rows are visible to other connections until the commit at the end.
        dbTrans = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
        Try
            ' Later lookups in this module always pass TransactionID and ComputerID together, and
            ' this ID is allocated for POSComputerID.
            newTransID = RewardRedeemPointMySQL.GetNewRedeemTransactionID(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, clsUtilData.POSComputerID)

            'Generate Receipt Number
            addRedeemTrans.ReceiptNumber = GetReceiptHeaderDetailForRedeemTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, addRedeemTrans.RedeemDate, addRedeemTrans.ShopID, clsUtilData.POSDisplayYear, addRedeemTrans.DocType, addRedeemTrans.ReceiptHeader, addRedeemTrans.ReceiptYear, addRedeemTrans.ReceiptMonth, addRedeemTrans.ReceiptID)


            'Insert Reward Point History
            voucherExpire = RewardRedeemPointMySQL.InsertRewardPointHistoryIntoDatabase(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, clsVariable.dtRewardPointHistoryField, clsUtilData.POSComputerID, newTransID, clsUtilData.POSComputerID, 3, addRedeemTrans.ShopID, CStr(clsUtilData.POSShopProperty("ProductLevelCode")), addRedeemTrans.ShopName, clsUtilData.POSBrandID, addRedeemTrans.ReceiptNumber, 0, 0, addRedeemTrans.BeforeRewardPoint, -addRedeemTrans.TotalRedeemPoint, addRedeemTrans.RedeemDate, addRedeemTrans.MemberID, addRedeemTrans.RedeemStaffID, updateTime, "")

            ' The new IDs are set on the caller's object inside the transaction, so the caller
            ' still sees them if a later step fails and everything is rolled back.
            addRedeemTrans.TransactionID = newTransID
            addRedeemTrans.ComputerID = clsUtilData.POSComputerID

            'Insert Redeem Order Transaction
            RewardRedeemPointMySQL.AddNewRedeemOrderTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, newTransID, clsUtilData.POSComputerID, clsUtilData.POSCurrentSessionID, pointType, addRedeemTrans.DocType, addRedeemTrans.ReceiptYear, addRedeemTrans.ReceiptMonth, addRedeemTrans.ReceiptID, FormatDateForMySQL(addRedeemTrans.RedeemDate), addRedeemTrans.ShopID, clsUtilData.POSInvID, addRedeemTrans.MemberID, addRedeemTrans.TotalRedeemPoint, addRedeemTrans.AfterRewardPoint, addRedeemTrans.IsForPayment, addRedeemTrans.PaymentAmount, addRedeemTrans.PayForTransactionID, addRedeemTrans.PayForComputerID, addRedeemTrans.RedeemNote, addRedeemTrans.RedeemStaffID, updateTime)

            'Insert Redeem Order Detail
            Dim expireText As String
            ' For details with IsCreateVoucherCoupon = 1 a voucher or coupon number is generated
            ' before the detail row is written, and the row is inserted with the item's
            ' VoucherExpireDate and CreateVoucherNo as they stand after that call.
            ' currentReceiptNumberForCreateVoucherCoupon starts empty and the same variable is
            ' passed to each generation call of this redeem.
            For Each aItem As RedeemOrderDetail_Data In addRedeemTrans.RedeemOrderList
                If aItem.IsCreateVoucherCoupon = 1 Then
                    GenerateVoucherCouponNumberFromVoucherDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, clsUtilData.POSShopID, aItem.VoucherTypeID, clsUtilData.POSCurrentDate, aItem.VoucherExpireDate, aItem.CreateVoucherNo, currentReceiptNumberForCreateVoucherCoupon)
                    isCreateVoucherCouponNo = True
                End If
                ' An unset VoucherExpireDate equals Nothing (Date.MinValue) and is sent as the
                ' literal text NULL; any other date is formatted for MySQL.
                If aItem.VoucherExpireDate = Nothing Then
                    expireText = "NULL"
                Else
                    expireText = FormatDateForMySQL(aItem.VoucherExpireDate)
                End If
                RewardRedeemPointMySQL.InsertRedeemOrderDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, newTransID, clsUtilData.POSComputerID, aItem.OrderID, aItem.RedeemID, aItem.ProductID, aItem.Amount, aItem.IsCreateVoucherCoupon, aItem.VoucherTypeID, aItem.CreateVoucherNo, aItem.TypeID, expireText, aItem.PointPerUnit, aItem.PointPerPaymentAmount, aItem.PaymentAmount)

            Next

            ' The summary drops by the redeemed points as a signed change, in the same transaction
            ' as the history row, so both commit or roll back together.
            RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, -addRedeemTrans.TotalRedeemPoint, addRedeemTrans.MemberID, updateTime, False)

            ' Only ordinary redeems (type 0) of members with a link row call
            ' iNetLoga_Redeem_UsePoint, which receives the negated points. On success the returned
            ' balance replaces AfterRewardPoint and BeforeRewardPoint is rebuilt from it; for
            ' example, 70 returned after redeeming 30 gives 100. A failed call leaves both values
            ' unchanged and does not stop the redeem. Because the history and header rows were
            ' already written, these two values reach the caller only through addRedeemTrans.
            If clsUtilData.POSLink2OtherSystem.HasiNetLogaFeature = True And isForPaymentType = 0 Then  'iNet&Loga-- >Link To Other System
                Dim dtMember As DataTable
                dtMember = RewardRedeemPointMySQL.GetLogaMemberLink(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, addRedeemTrans.MemberID)
                If dtMember.Rows.Count <> 0 Then
                    Dim errMsg As String = ""
                    Dim outData As New POSLinkToOtherSystem.iNetLoga_VoidMemberRewardPoint_Data
                    'Use Redeem Point
                    If dtMember.Rows.Count > 0 Then
                        If IsDBNull(dtMember.Rows(0)("Loga_PCardID")) Then dtMember.Rows(0)("Loga_PCardID") = ""
                        If IsDBNull(dtMember.Rows(0)("Loga_UID")) Then dtMember.Rows(0)("Loga_UID") = ""
                        'Redeem Use Point, use need ti add negative reward point to member
                        If clsUtilData.POSLink2OtherSystem.iNetLoga_Redeem_UsePoint(CStr(dtMember.Rows(0)("Loga_UID")), CStr(dtMember.Rows(0)("Loga_PCardID")), -addRedeemTrans.TotalRedeemPoint, addRedeemTrans.ReceiptNumber, outData, errMsg) Then
                            addRedeemTrans.AfterRewardPoint = outData.point
                            addRedeemTrans.BeforeRewardPoint = addRedeemTrans.AfterRewardPoint + addRedeemTrans.TotalRedeemPoint

                        End If
                    End If
                End If
            End If


            ' Redeems from the front end and from RedeemListOfVoucherCouponNumberFromWebService
            ' (which passes isRedeemFromFront False) record coupon creation through different
            ' routines.
            If isCreateVoucherCouponNo Then
                If isRedeemFromFront = True Then
                    InsertHistoryOfCreateCouponVoucherFromRedeemOrderDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, clsUtilData.POSShopID, newTransID, clsUtilData.POSComputerID, updateTime)
                Else
                    InsertHistoryOfCreateCouponVoucherFromRedeemOrderDetailFromWebSale(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, clsUtilData.POSShopID, newTransID, clsUtilData.POSComputerID, updateTime)
                End If
            End If

            ' The commit comes after the link call and the coupon history, so an exception from
            ' either rolls back every row of the redeem.
            dbTrans.Commit()
        Catch ex As Exception
            dbTrans.Rollback()
            resultText = ex.ToString
            errMessage = "Error When AddRedeemTransaction To DB : " & resultText
            InsertErrorDetail(clsVariable.POSDBUtil, clsVariable.POSConn, errMessage)
            Return False
        End Try

        ' Only ordinary redeems made from the front end produce a sale document. It is built after
        ' the commit in a second serializable transaction. A failure there rolls back only the
        ' document and returns False, while the redeem rows committed above remain. The temp table
        ' is dropped only after the document commits.
        If addRedeemTrans.IsForPayment = 0 And isRedeemFromFront = True Then
            PrepareDataForCreateSaleDocumentForOneRedeemForDocument(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSProgramPropertyList, addRedeemTrans.TransactionID, addRedeemTrans.ComputerID, "RedeemPointOrderTransaction", "RedeemPointOrderDetail", clsUtilData.POSComputerID, addRedeemTrans.RedeemDate)
            dbTrans = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
            Try
                CreateSaleStockMaterialForDocument(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, CInt(clsUtilData.POSMainProperty("HeadOrBranch")), "", 60, clsUtilData.POSStaffData.iStaffID, clsUtilData.POSComputerID, True, updateTime)

                dbTrans.Commit()
                DropSaleDocumentTempTable(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID)

            Catch ex As Exception
                dbTrans.Rollback()
                resultText = ex.ToString
                Return False
            End Try
        End If

        'SO...Send Reward Point History Data To Web Server
        If clsUtilData.POSShopProperty("HasRedeemFeature") = 2 And isRedeemFromFront = True Then
            SendRewardPointHistoryToHQViaClsWebService(clsVariable.POSDBUtil, clsVariable.POSConn, addRedeemTrans.TransactionID, addRedeemTrans.ComputerID, "3", resultText)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Two-phase save of a redeem. The type 3 history row is written and committed on its own
    ''' first. The header, details, summary change and coupon history follow in a second
    ''' serializable transaction. isForPayment True stores point type 9 and IsForPayment 1; False
    ''' stores type 2 and 0. An error in the second phase leaves the committed history row in place.
    ''' The final notice goes through SendDataToWebServiceViaPort(0) rather than the web-service
    ''' history push.
    ''' </summary>
    Friend Function AddRedeemTransactionToDBOldVersion(ByVal clsVariable As ClassGlobalVariable, ByRef addRedeemTrans As RedeemOrderTransaction_Data, ByVal redeemNote As String, ByVal isForPayment As Boolean, ByVal isRedeemFromFront As Boolean, ByRef updateDate As DateTime, ByRef resultText As String) As Boolean

        Dim dbTrans As MySqlTransaction
        Dim errMessage As String
        Dim newTransID, pointType As Integer
        Dim resultThirdPartySystem As Boolean
        Dim isCreateVoucherCouponNo As Boolean

        addRedeemTrans.ShopID = clsUtilData.POSShopID
        addRedeemTrans.ShopName = CStr(clsUtilData.POSShopProperty("ProductLevelName"))
        addRedeemTrans.DocType = 60 'Redeem
        addRedeemTrans.RedeemStaffID = clsUtilData.POSStaffData.iStaffID
        addRedeemTrans.RedeemStaffName = clsUtilData.POSStaffData.szStaffCode & "  " & clsUtilData.POSStaffData.szStaffFirstName
        addRedeemTrans.RedeemDate = clsUtilData.POSCurrentDate 'New Function Already State POS Current Date To Front Program Date
        addRedeemTrans.RedeemNote = redeemNote

        Dim expireText As String
        Dim updateTime As String
        Dim currentReceiptNumberForCreateVoucherCoupon As String

        If isForPayment = True Then 'For Payment or Discount By Reward Point
            pointType = 9
            addRedeemTrans.IsForPayment = 1
        Else
            pointType = 2
            addRedeemTrans.IsForPayment = 0
        End If

        updateDate = GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
        updateTime = FormatDateTimeForMySQL(updateDate)
        currentReceiptNumberForCreateVoucherCoupon = ""

        'First...Add New Redeem Data To Database
        isCreateVoucherCouponNo = False
        dbTrans = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
        Try
            newTransID = RewardRedeemPointMySQL.GetNewRedeemTransactionID(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, clsUtilData.POSComputerID)


            'Generate Receipt Number
            addRedeemTrans.ReceiptNumber = GetReceiptHeaderDetailForRedeemTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, addRedeemTrans.RedeemDate, addRedeemTrans.ShopID, clsUtilData.POSDisplayYear, addRedeemTrans.DocType, addRedeemTrans.ReceiptHeader, addRedeemTrans.ReceiptYear, addRedeemTrans.ReceiptMonth, addRedeemTrans.ReceiptID)


            'Insert Reward Point History
            expireText = RewardRedeemPointMySQL.InsertRewardPointHistoryIntoDatabase(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, clsVariable.dtRewardPointHistoryField, clsUtilData.POSComputerID, newTransID, clsUtilData.POSComputerID, 3, addRedeemTrans.ShopID, CStr(clsUtilData.POSShopProperty("ProductLevelCode")), addRedeemTrans.ShopName, clsUtilData.POSBrandID, addRedeemTrans.ReceiptNumber, 0, 0, addRedeemTrans.BeforeRewardPoint, -addRedeemTrans.TotalRedeemPoint, addRedeemTrans.RedeemDate, addRedeemTrans.MemberID, addRedeemTrans.RedeemStaffID, updateTime, "")
            dbTrans.Commit()

        Catch ex As Exception
            dbTrans.Rollback()
            resultText = ex.ToString()
            Return False
        End Try

        ' Unlike AddRedeemTransactionToDB, the IDs are copied onto addRedeemTrans only after the
        ' first commit succeeds.
        addRedeemTrans.TransactionID = newTransID
        addRedeemTrans.ComputerID = clsUtilData.POSComputerID

        'Second...Process for Send Point Data To Server First
        'Update Summary Point Table From Web Service (Call Web Service WSV6)
        resultThirdPartySystem = True
        If resultThirdPartySystem = False AndAlso (clsUtilData.POSShopProperty("HasRedeemFeature") = 2 And isRedeemFromFront) Then 'Can Call HQ For Get Live Data
            Dim isFailed, canConnectWebService As Boolean
            Dim retrunMessage, summaryPointErrorMessage As String
            retrunMessage = ""
            isFailed = False
            canConnectWebService = ClspRoMiSeForWeb.CallWebservice.SendPointSummaryToHeadquarter(clsVariable.POSConn, retrunMessage)
            If canConnectWebService Then
                'Send All Summary Point To HQ Success
            Else
                isFailed = True
                Dim summaryPointData As New ClspRoMiSeForWeb.WSV6.SummaryPoint_Data
                summaryPointErrorMessage = ""
                If ClspRoMiSeForWeb.CallWebservice.SummaryPoint(addRedeemTrans.MemberID, summaryPointData, summaryPointErrorMessage) = False Then
                    isFailed = True
                Else
                    'Check Current Point After Adjust To Zero Between HQ and Program
                    If addRedeemTrans.AfterRewardPoint <> summaryPointData.TotalPoint Then
                        isFailed = True
                    Else
                        isFailed = False
                    End If
                End If

            End If

            If isFailed = True Then
                errMessage = "Error When SendPointToWebService Failed." & vbLf & retrunMessage
                InsertErrorDetail(clsVariable.POSDBUtil, clsVariable.POSConn, errMessage)

                'Delete Reward Point History, Because Send Point To HQ Failed
                dbTrans = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
                Try
                    DeleteMaxReceiptIDForRedeemTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, addRedeemTrans.RedeemDate, addRedeemTrans.ShopID, clsUtilData.POSDisplayYear, addRedeemTrans.DocType)
                    RewardRedeemPointMySQL.UpdateRewardPointHistoryForRedeemPointFailedToUpdateAtHQ(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, expireText, clsUtilData.POSComputerID, FormatDateTimeForMySQL(updateDate.AddMinutes(1)))
                    dbTrans.Commit()
                Catch ex As Exception
                    dbTrans.Rollback()
                    resultText = ex.ToString
                    errMessage = "Error When Delete Reward point history after SendPointToWebService Failed." & vbLf & ex.ToString()
                    InsertErrorDetail(clsVariable.POSDBUtil, clsVariable.POSConn, errMessage)
                    Return False
                End Try

                MessageDialog(POSLanguageFunction.GetLanguageText(45, 43, "!! ไม่สามารถติดต่อกับสำนักงานใหญ่ โปรแกรมไม่อนุญาตให้แลกแต้มได้ !!"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Error)
                Return False
            End If

        End If

        ' The second transaction repeats the header, detail, voucher and summary steps of the
        ' newer method, with no linked-system call.
        dbTrans = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
        Try
            'Insert Redeem Order Transaction
            RewardRedeemPointMySQL.AddNewRedeemOrderTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, newTransID, clsUtilData.POSComputerID, clsUtilData.POSCurrentSessionID, pointType, addRedeemTrans.DocType, addRedeemTrans.ReceiptYear, addRedeemTrans.ReceiptMonth, addRedeemTrans.ReceiptID, FormatDateForMySQL(addRedeemTrans.RedeemDate), addRedeemTrans.ShopID, clsUtilData.POSInvID, addRedeemTrans.MemberID, addRedeemTrans.TotalRedeemPoint, addRedeemTrans.AfterRewardPoint, addRedeemTrans.IsForPayment, addRedeemTrans.PaymentAmount, addRedeemTrans.PayForTransactionID, addRedeemTrans.PayForComputerID, addRedeemTrans.RedeemNote, addRedeemTrans.RedeemStaffID, updateTime)

            'Insert Redeem Order Detail
            For Each aItem As RedeemOrderDetail_Data In addRedeemTrans.RedeemOrderList
                If aItem.IsCreateVoucherCoupon = 1 Then
                    GenerateVoucherCouponNumberFromVoucherDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, clsUtilData.POSShopID, aItem.VoucherTypeID, clsUtilData.POSCurrentDate, aItem.VoucherExpireDate, aItem.CreateVoucherNo, currentReceiptNumberForCreateVoucherCoupon)
                    isCreateVoucherCouponNo = True
                End If
                If aItem.VoucherExpireDate = Nothing Then
                    expireText = "NULL"
                Else
                    expireText = FormatDateForMySQL(aItem.VoucherExpireDate)
                End If
                RewardRedeemPointMySQL.InsertRedeemOrderDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, newTransID, clsUtilData.POSComputerID, aItem.OrderID, aItem.RedeemID, aItem.ProductID, aItem.Amount, aItem.IsCreateVoucherCoupon, aItem.VoucherTypeID, aItem.CreateVoucherNo, aItem.TypeID, expireText, aItem.PointPerUnit, aItem.PointPerPaymentAmount, aItem.PaymentAmount)

            Next

            RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, -addRedeemTrans.TotalRedeemPoint, addRedeemTrans.MemberID, updateTime, False)

            If isCreateVoucherCouponNo = True Then
                If isRedeemFromFront = True Then
                    InsertHistoryOfCreateCouponVoucherFromRedeemOrderDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, clsUtilData.POSShopID, newTransID, clsUtilData.POSComputerID, updateTime)
                Else
                    InsertHistoryOfCreateCouponVoucherFromRedeemOrderDetailFromWebSale(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, clsUtilData.POSShopID, newTransID, clsUtilData.POSComputerID, updateTime)
                End If


            End If

            dbTrans.Commit()
        Catch ex As Exception
            dbTrans.Rollback()
            resultText = ex.ToString
            errMessage = "Error When AddRedeemTransaction To DB : " & resultText
            InsertErrorDetail(clsVariable.POSDBUtil, clsVariable.POSConn, errMessage)
            Return False
        End Try

        ' Sale-document creation follows the same rules and transaction split as in
        ' AddRedeemTransactionToDB.
        If addRedeemTrans.IsForPayment = 0 And isRedeemFromFront = True Then
            PrepareDataForCreateSaleDocumentForOneRedeemForDocument(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSProgramPropertyList, addRedeemTrans.TransactionID, addRedeemTrans.ComputerID, "RedeemPointOrderTransaction", "RedeemPointOrderDetail", clsUtilData.POSComputerID, addRedeemTrans.RedeemDate)
            dbTrans = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
            Try
                CreateSaleStockMaterialForDocument(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, CInt(clsUtilData.POSMainProperty("HeadOrBranch")), "", 60, clsUtilData.POSStaffData.iStaffID, clsUtilData.POSComputerID, True, updateTime)
                dbTrans.Commit()
                DropSaleDocumentTempTable(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSComputerID)

            Catch ex As Exception
                dbTrans.Rollback()
                resultText = ex.ToString
                Return False
            End Try
        End If

        'SO...Send Reward Point History Data To Web Server
        If clsUtilData.POSShopProperty("HasRedeemFeature") = 2 And isRedeemFromFront = True Then
            SendDataToWebServiceViaPort(0)
        End If

        Return True
    End Function

#End Region

#Region "Create Redeem Order Transaction With Generate Voucher Coupon Number From Web Service"

    ''' <summary>
    ''' Redeems a number of identical vouchers or coupons of one voucher type for a member and
    ''' returns their numbers, expiry dates, the points used and the resulting balance. It first
    ''' sets the shared clsUtilData current date and loads main, computer, shop and staff settings
    ''' for the given shop and staff. These values stay in effect for any later code that reads
    ''' clsUtilData.
    ''' </summary>
    Friend Function RedeemListOfVoucherCouponNumberFromWebService(ByVal clsVariable As ClassGlobalVariable, ByVal memberID As Integer, ByVal shopID As Integer, ByVal staffID As Integer, ByVal voucherTypeID As Integer, ByVal currentDate As Date, ByVal noCreateCouponVoucher As Integer, ByRef voucherCouponExpireDate() As DateTime, ByRef voucherCouponNo() As String, ByRef redeemPoint As Decimal, ByRef currentPoint As Decimal, ByRef resultText As String) As Boolean

        ' The computer ID is looked up from shopID and used for the computer and shop property
        ' loads below.
        Dim computerID As Integer = GetComputerIDFromComputerAccess(clsVariable.POSDBUtil, clsVariable.POSConn, shopID)

        clsUtilData.POSCurrentDate = currentDate
        clsUtilData.SetPOSMainProperty(clsVariable.POSDBUtil, clsVariable.POSConn)
        clsUtilData.SetPOSComputerPropertyAndPaymentAvailable(clsVariable.POSDBUtil, clsVariable.POSConn, computerID, staffID)
        clsUtilData.SetShopPropertyAndOperateTimeVAT(clsVariable.POSDBUtil, clsVariable.POSConn, shopID, computerID)
        clsUtilData.SetStaffDetail(clsVariable.POSDBUtil, clsVariable.POSConn, staffID)

        Dim dtRedeemPointSetting As DataTable = GetRedeemPointSettingFromVoucherType(clsVariable.POSDBUtil, clsVariable.POSConn, voucherTypeID)
        ' Without a redeem setting row for the voucher type nothing is saved, and False is
        ' returned with a fixed message.
        If dtRedeemPointSetting.Rows.Count = 0 Then
            resultText = "No Redeem Point Setting For This Voucher/ Coupon"
            Return False
        End If

        If IsDBNull(dtRedeemPointSetting.Rows(0)("VoucherTypeName")) Then dtRedeemPointSetting.Rows(0)("VoucherTypeName") = ""

        Dim newRedeemTrans As New RedeemOrderTransaction_Data
        Dim redeemRewardPoint, redeemRewardAmount As Decimal
        redeemRewardPoint = CDec(dtRedeemPointSetting.Rows(0)("RedeemPoint"))
        redeemRewardAmount = 1
        Dim dtMember As DataTable
        Dim detailIndex As Integer
        Dim orderDetail As RedeemOrderDetail_Data
        Dim updateDate As Date
        detailIndex = 1

        newRedeemTrans.TotalRedeemPoint = 0
        ' One detail line is added per requested voucher, numbered from 1, each costing the
        ' setting's RedeemPoint. Example: 3 vouchers at 50 points give TotalRedeemPoint 150. With
        ' noCreateCouponVoucher 0 or less no lines are added and a redeem of 0 points is saved.
        For i As Integer = 0 To noCreateCouponVoucher - 1
            newRedeemTrans.RedeemOrderList.Add(RedeemOrderDetail_Data.NewRedeemVoucherCouponDetail(detailIndex, CInt(dtRedeemPointSetting.Rows(0)("RedeemID")), CStr(dtRedeemPointSetting.Rows(0)("VoucherTypeName")), CInt(dtRedeemPointSetting.Rows(0)("CouponVoucherTypeID")), CStr(dtRedeemPointSetting.Rows(0)("VoucherHeader")), CInt(dtRedeemPointSetting.Rows(0)("TypeID")), Nothing, redeemRewardPoint))
            newRedeemTrans.TotalRedeemPoint += redeemRewardPoint

            detailIndex += 1
        Next
        newRedeemTrans.MemberID = memberID
        ' The pre-redeem balance is the summary TotalPoint, or 0 with no summary row.
        ' AfterRewardPoint is before minus total, so 200 before and 150 redeemed gives 50.
        dtMember = GetMemberTotalRewardPoint(clsVariable.POSDBUtil, clsVariable.POSConn, memberID)
        newRedeemTrans.BeforeRewardPoint = 0
        If dtMember.Rows.Count <> 0 Then
            newRedeemTrans.BeforeRewardPoint = CDec(dtMember.Rows(0)("TotalPoint"))
        End If

        newRedeemTrans.AfterRewardPoint = newRedeemTrans.BeforeRewardPoint - newRedeemTrans.TotalRedeemPoint

        ' Passing isForPaymentType 0 and isRedeemFromFront False saves an ordinary redeem whose
        ' coupon history uses the web-sale routine, with no sale document and no headquarters
        ' history push.
        If AddRedeemTransactionToDB(clsVariable, newRedeemTrans, "", 0, False, updateDate, resultText) = False Then
            Return False
        End If

        ' The output arrays are sized to the detail list and filled in order, so element i belongs
        ' to detail line i + 1. With an empty list, ReDim to -1 yields zero-length arrays.
        ReDim voucherCouponExpireDate(newRedeemTrans.RedeemOrderList.Count - 1)
        ReDim voucherCouponNo(newRedeemTrans.RedeemOrderList.Count - 1)

        For i As Integer = 0 To newRedeemTrans.RedeemOrderList.Count - 1
            orderDetail = newRedeemTrans.RedeemOrderList.Item(i)
            voucherCouponExpireDate(i) = orderDetail.VoucherExpireDate
            voucherCouponNo(i) = orderDetail.CreateVoucherNo
        Next

        ' Both values are read after the save, so currentPoint includes any AfterRewardPoint
        ' replacement made by the link step in AddRedeemTransactionToDB.
        redeemPoint = newRedeemTrans.TotalRedeemPoint
        currentPoint = newRedeemTrans.AfterRewardPoint

        Return True

    End Function

#End Region

#Region "Send Point Summary And Detail To Headquarter"

    ''' <summary>
    ''' Pushes all point summaries to headquarters when HasRedeemFeature is 2; otherwise it does
    ''' nothing and returns True. A failed push is written to the log file with its message and
    ''' returns False.
    ''' </summary>
    Friend Function SentPointSummaryToHQ(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection) As Boolean

        Dim errMessage As String
        If clsUtilData.POSShopProperty("HasRedeemFeature") = 2 Then 'Can Call HQ For Get Live Data
            Dim canConnectWebService As Boolean
            errMessage = ""
            canConnectWebService = ClspRoMiSeForWeb.CallWebservice.SendPointSummaryToHeadquarter(conn, errMessage)
            If canConnectWebService = False Then
                clsUtilData.WriteDataToLogFile("SendPointSummaryToHQ Failed : ", errMessage)
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Sends the history rows of one transaction and point type to headquarters as a DataSet
    ''' holding a single table named RewardPointHistory. The type is passed as text, as "3" after a
    ''' redeem and "4" after a void redeem in this module. With HasRedeemFeature not 2, or with no
    ''' rows, it clears resultText and returns True. On failure it logs the IDs and type, sends
    ''' notice 0 through SendDataToWebServiceViaPort and returns False with a prefixed message.
    ''' </summary>
    Friend Function SendRewardPointHistoryToHQViaClsWebService(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, ByVal pointType As String, ByRef resultText As String) As Boolean
        Dim errMessage As String
        If clsUtilData.POSShopProperty("HasRedeemFeature") = 2 Then 'Can Call HQ For Get Live Data
            Dim canConnectWebService As Boolean
            Dim ds As DataSet
            Dim dtRewardPointHistory As DataTable
            errMessage = ""
            canConnectWebService = False

            dtRewardPointHistory = GetRewardPointHistory(dbUtil, conn, transID, transComID, pointType)
            If dtRewardPointHistory.Rows.Count = 0 Then
                resultText = ""
                Return True
            End If
            dtRewardPointHistory.TableName = "RewardPointHistory"
            ds = New DataSet
            ds.Tables.Add(dtRewardPointHistory)

            canConnectWebService = ClspRoMiSeForWeb.CallWebservice.SetRewardPointOrPrepaidCardHistoryDataSetToHQ(conn, ds, resultText)

            If canConnectWebService = False Then
                clsUtilData.WriteDataToLogFile("SendRewardPointHistoryToHQViaClsWebService Failed : TransactionID = " & transID & ", ComputerID = " & transComID & ", PointType = " & pointType, resultText)
                ' The local notice is sent after every failed push, and its own result is not
                ' used.
                SendDataToWebServiceViaPort(0)
                resultText = "SendRewardPointHistoryToHQViaClsWebService Failed : " & resultText
                Return False
            End If
        End If
        resultText = ""

        Return True

    End Function

    ''' <summary>
    ''' Sends a one-line text message to a listener on the local machine at TCP port 5100.
    ''' sendDataType 0, 1 and 2 each map to a fixed message, and any other value returns True
    ''' without connecting. After writing and flushing it waits 100 ms before closing the writer,
    ''' stream and client. Any socket error is shown in a message box, written to the log file, and
    ''' returns False.
    ''' </summary>
    Friend Function SendDataToWebServiceViaPort(ByVal sendDataType As Integer) As Boolean
        Dim iPort As Integer = 5100
        Dim NetStream As System.Net.Sockets.NetworkStream
        Dim SendStream As System.IO.StreamWriter
        Dim aTcpClient As New System.Net.Sockets.TcpClient
        Dim sendString As String

        Select Case sendDataType
            Case 1
                sendString = "7|0|0"
            Case 2
                sendString = "8|0|0"
            Case 0
                sendString = "2|0|0"
            Case Else
                Return True
        End Select

        Dim DNS_Server As System.Net.IPAddress

        Try
            DNS_Server = System.Net.IPAddress.Parse("127.0.0.1")
            aTcpClient.Connect(New System.Net.IPEndPoint(DNS_Server, iPort))
            NetStream = aTcpClient.GetStream
            SendStream = New IO.StreamWriter(NetStream)
            ' If the stream reports it cannot write, nothing is sent, but the connection is still
            ' closed and True returned.
            If (NetStream.CanWrite = True) Then
                SendStream.WriteLine(sendString)
                SendStream.Flush()
                Threading.Thread.Sleep(100)
            End If
            SendStream.Close()
            NetStream.Close()
            aTcpClient.Close()

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "!! Error !!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            clsUtilData.WriteDataToLogFile("SendPointDataToWebServiceViaPort Failed : ", ex.ToString)
            Return False

        End Try

        Return True

    End Function

#End Region

#Region "Though-Put Redeem Point Function"

    ''' <summary>
    ''' Performs a ClassLibPonta point redemption for the payment-by-points redeem of a sale, then
    ''' stores the card, receipt and reference numbers on that redeem. It returns True without
    ''' calling the library when the sale has no such redeem. Each failure path (a False return, a
    ''' non-empty ErrorCode or an exception) logs to the Ponta log file, shows the error, adds an
    ''' error detail row and requests a void of the redemption before returning False.
    ''' </summary>
    Friend Function Ponta_RedeemPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transDetail As Data_TransactionDetail, ByVal receiptNo As String) As Boolean
        Dim dtRedeemTransaction As DataTable

        Dim outPonta As New ClassLibPonta.OutPonta_Redemption
        Dim logText As String = ""
        Dim sFormat As String = "###0"
        dtRedeemTransaction = Ponta_GetRedeemTransactionForPayment(dbUtil, conn, transDetail.TransactionID, transDetail.ComputerID)
        If dtRedeemTransaction.Rows.Count = 0 Then
            Return True
        End If

        Dim pontaNo As String
        ' The amount sent is retail total minus summary discount, formatted with ###0 so it is
        ' rounded to a whole number; for example, 1234.56 becomes "1235".
        Dim totalPayPriceBeforeRedeem As Decimal = transDetail.TransactionSummary.fTotalRetailPrice - transDetail.TransactionSummary.fDiscount_Summary 'Price Before Redeem
        Dim payPrice As String = Format(totalPayPriceBeforeRedeem, sFormat)
        If IsDBNull(dtRedeemTransaction.Rows(0)("TotalRedeemPoint")) Then dtRedeemTransaction.Rows(0)("TotalRedeemPoint") = 0
        ' Once payPrice is formatted, the same variable is reused for the redeemed points. A null
        ' TotalRedeemPoint is written back as 0 first so the conversion cannot fail.
        totalPayPriceBeforeRedeem = CDec(dtRedeemTransaction.Rows(0)("TotalRedeemPoint"))
        Dim redeemPoint As String = Format(totalPayPriceBeforeRedeem, sFormat)
        Dim itemCount As String = Format(transDetail.OrderList.Count, sFormat)
        Dim totalAmount As String = Format(transDetail.TransactionSummary.fTotalProductAmount, sFormat)
        ' The points-earned argument is always sent as "0" for a redemption.
        Dim totalPoint As String = "0"

        If IsDBNull(dtRedeemTransaction.Rows(0)("MemberCode")) Then dtRedeemTransaction.Rows(0)("MemberCode") = ""
        ' The card number is the redeem's MemberCode, else the sale's stored ReferenceNo, else the
        ' ReferenceNo on transDetail; it can still end up empty.
        If dtRedeemTransaction.Rows(0)("MemberCode") = "" Then 'no member code, get card no which use to search member.
            Dim dtTrans As DataTable
            dtTrans = GetTransactionDetail(dbUtil, conn, transDetail.TransactionID, transDetail.ComputerID, True)
            If dtTrans.Rows.Count = 0 Then
                pontaNo = ""
            Else
                If IsDBNull(dtTrans.Rows(0)("ReferenceNo")) Then dtTrans.Rows(0)("ReferenceNo") = ""
                pontaNo = CStr(dtTrans.Rows(0)("ReferenceNo"))
            End If

            If pontaNo = "" Then
                pontaNo = transDetail.ReferenceNo
            End If
        Else
            pontaNo = CStr(dtRedeemTransaction.Rows(0)("MemberCode"))
        End If

        ' When table Ponta_InvoiceNumberForRedeem exists, a receipt number already used for a
        ' redemption gets a numeric suffix until an unused one is found. For example, if R1 and
        ' R1_1 are both taken, R1_2 is used. The suffix is always added to the original number,
        ' and the chosen number is recorded only after a successful redemption.
        Dim blnUsingPontaRepeat As Boolean = IsTableExist(dbUtil, conn, "Ponta_InvoiceNumberForRedeem")
        Dim dtInvoiceNumber As DataTable
        Dim intCountRepeat As Integer
        Dim newReceiptNo As String
        If blnUsingPontaRepeat Then
            dtInvoiceNumber = Ponta_GetInvoiceNumberForRedeem(dbUtil, conn, receiptNo)
            intCountRepeat = 0
            Do While dtInvoiceNumber.Rows.Count > 0
                intCountRepeat = intCountRepeat + 1
                newReceiptNo = receiptNo & "_" & CStr(intCountRepeat)
                logText = "Redemption Point : Repeat ReceiptNo : " & receiptNo & " ---> New ReceiptNo = " & newReceiptNo
                Ponta_WriteDataToLogTextFile(logText, "")
                dtInvoiceNumber = Ponta_GetInvoiceNumberForRedeem(dbUtil, conn, newReceiptNo)
                If dtInvoiceNumber.Rows.Count = 0 Then
                    receiptNo = newReceiptNo
                    Exit Do
                End If
            Loop

        End If

        Try
            ' Cleared before the call, so a void request after a failure sends an empty reference
            ' unless the library has set one.
            outPonta.LastTxnRefNo = ""

            logText = "Redemption Transaction For TransactionID = " & transDetail.TransactionID & ", ComputerID = " & transDetail.ComputerID & " : PayPrice = " & payPrice & ", RedeemPoint = " & redeemPoint & ", TotalAmount = " & totalAmount
            Ponta_WriteDataToLogTextFile(logText, "")

            If ClassLibPonta.ClassLibPonta.Ponta_RedemptionTransaction(clsUtilData.POSShopID, pontaNo, receiptNo, payPrice, redeemPoint, itemCount, totalAmount, totalPoint, outPonta) = False Then
                logText = "Redemption Point Failed : ErrorCode = " & outPonta.ErrorCode & ", ErrorMessage = " & outPonta.ErrorMsg
                Ponta_WriteDataToLogTextFile(logText, "")
                MessageDialog(outPonta.ErrorMsg, "Redeem Error", MessageBoxIcon.Exclamation)
                logText = logText & " For TransactionID = " & transDetail.TransactionID & ", ComputerID = " & transDetail.ComputerID
                InsertErrorDetail(dbUtil, conn, logText)
                'Production 1.0.4.82 -> Fixed Bug Need To Void Redeem Point Which Has Redeem To PontaSystemBefore When Redeem Point Transaction Failed
                Ponta_VoidRedeemPointWhenRedeemFailed(dbUtil, conn, transDetail.TransactionID, transDetail.ComputerID, clsUtilData.POSShopID, pontaNo, receiptNo, outPonta.LastTxnRefNo)

                Return False
            End If

            ' A True return can still carry an error code; a non-empty ErrorCode is handled
            ' exactly like a failed call.
            If outPonta.ErrorCode <> "" Then
                logText = "Redemption Point Failed : ErrorCode = " & outPonta.ErrorCode & ", ErrorMessage = " & outPonta.ErrorMsg
                Ponta_WriteDataToLogTextFile(logText, "")
                MessageDialog(outPonta.ErrorMsg, "Redeem Error", MessageBoxIcon.Exclamation)
                logText = logText & " For TransactionID = " & transDetail.TransactionID & ", ComputerID = " & transDetail.ComputerID
                InsertErrorDetail(dbUtil, conn, logText)
                Ponta_VoidRedeemPointWhenRedeemFailed(dbUtil, conn, transDetail.TransactionID, transDetail.ComputerID, clsUtilData.POSShopID, pontaNo, receiptNo, outPonta.LastTxnRefNo)

                Return False
            End If

        Catch ex As Exception
            logText = "Redemption Point Failed : " & ex.ToString
            Ponta_WriteDataToLogTextFile(logText, "")
            MessageDialog(ex.ToString(), "Redeem Error", MessageBoxIcon.Exclamation)
            logText = logText & " For TransactionID = " & transDetail.TransactionID & ", ComputerID = " & transDetail.ComputerID
            InsertErrorDetail(dbUtil, conn, logText)
            Ponta_VoidRedeemPointWhenRedeemFailed(dbUtil, conn, transDetail.TransactionID, transDetail.ComputerID, clsUtilData.POSShopID, pontaNo, receiptNo, outPonta.LastTxnRefNo)
            Return False

        End Try

        Dim lastTrnNo As String = outPonta.LastTxnRefNo
        logText = "Redemption Transaction Success : LastTrxRefNo = " & lastTrnNo & ", ReceiptNo = " & receiptNo & ", Card No = " & pontaNo
        Ponta_WriteDataToLogTextFile(logText, "")

        If blnUsingPontaRepeat Then
            ' logText is reused here to carry the server time stored with the recorded receipt
            ' number.
            logText = FormatDateTimeForMySQL(GetServerCurrentDateTime(dbUtil, conn))
            Ponta_InsertInvoiceNumberForRedeem(dbUtil, conn, receiptNo, transDetail.TransactionID, transDetail.ComputerID, logText)
        End If

        ' The note joins card, receipt and reference with "|"; Ponta_VoidRedeemPoint splits a
        ' RedeemNote in this format to build its void request.
        Ponta_UpdatePontaDetailInRedeemOrderTransaction(dbUtil, conn, transDetail.TransactionID, transDetail.ComputerID, Ponta_CreateRedeemPontaNote(pontaNo, receiptNo, lastTrnNo))

        Return True
    End Function

    ''' <summary>
    ''' Cancels a payment made with redeemed points. Under third-party system 1, the Ponta
    ''' redemption is voided first, and a failure there stops before any local change;
    ''' skipErrorForPontaSystem lets such a failure be logged and ignored. The sale's receipt number
    ''' is then reset. Locally, the redeem history is reversed in redeem mode and the redeem deleted
    ''' in one serializable transaction; an error rolls both back, shows the message and returns
    ''' False. Otherwise, outside system 1, the type 4 history is pushed to headquarters without
    ''' affecting the True result.
    ''' </summary>
    Friend Function DeletePaymentByRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transDetail As Data_TransactionDetail, ByVal redeemTransID As Integer, ByVal redeemTransComID As Integer, ByVal voidStaffID As Integer, ByVal voidDate As DateTime, ByVal insertFromComID As Integer, ByVal skipErrorForPontaSystem As Boolean) As Boolean
        Dim dbTrans As MySqlTransaction

        If clsUtilData.POSThirdPartyRewardSystem = 1 Then
            If Ponta_VoidRedeemPoint(dbUtil, conn, transDetail.TransactionID, transDetail.ComputerID, clsUtilData.POSShopID, skipErrorForPontaSystem) = False Then
                'Void Redeem Transaction Failed
                Return False
            End If

            'Reset Receipt No In Order Transaction Table
            ResetReceiptNoInOrderTransaction(dbUtil, conn, transDetail.TransactionID, transDetail.ComputerID, clsUtilData.POSComputerID)
        End If

        Dim updateDateForVoidTransaction As String = FormatDateTimeForMySQL(GetServerCurrentDateTime(dbUtil, conn))
        Dim resultText As String
        Dim totalPoint As Decimal
        Dim newPointType As Integer
        'then Void Redeem Transaction
        dbTrans = conn.BeginTransaction(IsolationLevel.Serializable)
        Try
            ' With isForVoidRedeem 1 the redeem's type 3 rows are reversed as type 4 rows before
            ' the redeem record is deleted in the same transaction.
            InsertVoidRewardPoint(dbUtil, conn, dbTrans, redeemTransID, redeemTransComID, voidStaffID, voidDate, updateDateForVoidTransaction, insertFromComID, "", 1, totalPoint, newPointType)

            RewardRedeemPointMySQL.DeleteRedeemTransactionForPayment(dbUtil, conn, dbTrans, redeemTransID, redeemTransComID, voidStaffID, updateDateForVoidTransaction, "Cancel Payment")
            dbTrans.Commit()
        Catch ex As Exception
            dbTrans.Rollback()
            resultText = ex.ToString
            MessageDialog(resultText, "Delete Redeem Error", MessageBoxIcon.Exclamation)
            Return False
        End Try

        'SO...Send Reward Point History Data To Web Server
        If clsUtilData.POSThirdPartyRewardSystem <> 1 Then
            resultText = ""
            SendRewardPointHistoryToHQViaClsWebService(dbUtil, conn, redeemTransID, redeemTransComID, "4", resultText)
        End If

        Return True

    End Function

#Region "Ponta Function"

    ''' <summary>
    ''' Joins the three values with "|" in the order Ponta_GetRedeemPontaNote reads them back.
    ''' </summary>
    Private Function Ponta_CreateRedeemPontaNote(ByVal memberCode As String, ByVal receiptNo As String, ByVal lastTrnNo As String) As String
        Return memberCode & "|" & receiptNo & "|" & lastTrnNo
    End Function

    ''' <summary>
    ''' Splits a note built by Ponta_CreateRedeemPontaNote. Missing parts come back empty and parts
    ''' after the third are ignored; for example, "C1|R9" gives C1, R9 and an empty reference.
    ''' </summary>
    Private Sub Ponta_GetRedeemPontaNote(ByVal pontaNote As String, ByRef memberCode As String, ByRef receiptNo As String, ByRef lastTrnNo As String)
        Dim noteValues() As String
        noteValues = Split(pontaNote, "|")
        memberCode = ""
        receiptNo = ""
        lastTrnNo = ""

        If noteValues.Length > 0 Then
            memberCode = noteValues(0)
        End If
        If noteValues.Length > 1 Then
            receiptNo = noteValues(1)
        End If
        If noteValues.Length > 2 Then
            lastTrnNo = noteValues(2)
        End If

    End Sub

    ''' <summary>
    ''' Voids the Ponta redemption recorded for a sale, using the card, receipt and reference
    ''' numbers stored in its redeem note, and returns True when the sale has no redeem. A non-empty
    ''' ErrorCode or an exception is always logged. With skipErrorMessage False it is also shown and
    ''' False returned; with skipErrorMessage True the method still returns True.
    ''' </summary>
    Friend Function Ponta_VoidRedeemPoint(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, ByVal shopID As Integer, ByVal skipErrorMessage As Boolean) As Boolean
        Dim dtRedeemTransaction As DataTable
        Dim outPonta As New ClassLibPonta.OutPonta_VoidRedemption
        Dim logText As String
        dtRedeemTransaction = Ponta_GetRedeemTransactionForPayment(dbUtil, conn, transID, transComID)
        If dtRedeemTransaction.Rows.Count = 0 Then
            Return True
        End If

        If IsDBNull(dtRedeemTransaction.Rows(0)("RedeemNote")) Then dtRedeemTransaction.Rows(0)("RedeemNote") = ""


        Dim receiptNo As String = ""
        Dim memberCode As String = ""
        Dim lastTrnNo As String = ""
        ' A null note was turned into an empty string above, so the void request is still sent,
        ' with all three values empty.
        Ponta_GetRedeemPontaNote(CStr(dtRedeemTransaction.Rows(0)("RedeemNote")), memberCode, receiptNo, lastTrnNo)

        Try
            logText = "Void Payment Redeem For TransactionID = " & transID & ", ComputerID = " & transComID & " : LastTrxRefNo = " & lastTrnNo
            Ponta_WriteDataToLogTextFile(logText, "")

            ' Only ErrorCode decides success here; the library call's own return value is not
            ' used.
            ClassLibPonta.ClassLibPonta.Ponta_VoidRedemption(shopID, memberCode, receiptNo, lastTrnNo, outPonta)
            If outPonta.ErrorCode <> "" Then
                logText = "Void Payment Redeem Failed : ErrorCode = " & outPonta.ErrorCode & ", ErrorMessage = " & outPonta.ErrorMsg
                Ponta_WriteDataToLogTextFile(logText, "")
                If skipErrorMessage = False Then
                    MessageDialog(outPonta.ErrorMsg, "Redeem Error", MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If
        Catch ex As Exception
            logText = "Void Payment Redeem Failed : " & ex.ToString
            Ponta_WriteDataToLogTextFile(logText, "")
            If skipErrorMessage = False Then
                MessageDialog(ex.ToString, "Redeem Error", MessageBoxIcon.Exclamation)
                Return False
            End If

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Void request sent right after a failed redemption, using the card and receipt numbers of
    ''' that attempt. Errors go to the Ponta log file and an error detail row and are never shown.
    ''' Ponta_RedeemPoint returns False whatever this returns.
    ''' </summary>
    Private Function Ponta_VoidRedeemPointWhenRedeemFailed(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, ByVal shopID As Integer, ByVal cardNo As String, ByVal receiptNo As String, ByVal lastTrnNo As String) As Boolean
        Dim outPonta As New ClassLibPonta.OutPonta_VoidRedemption
        Dim logText As String
        Try
            ClassLibPonta.ClassLibPonta.Ponta_VoidRedemption(shopID, cardNo, receiptNo, lastTrnNo, outPonta)
            If outPonta.ErrorCode <> "" Then
                logText = "Void Payment Redeem (When Redeem Failed) Failed : ErrorCode = " & outPonta.ErrorCode & ", ErrorMessage = " & outPonta.ErrorMsg
                Ponta_WriteDataToLogTextFile(logText, "")
                logText = logText & " For TransactionID = " & transID & ", ComputerID = " & transComID
                InsertErrorDetail(dbUtil, conn, logText)
                Return False
            End If
        Catch ex As Exception
            logText = "Void Payment Redeem (When Redeem Failed) Failed : " & ex.ToString
            Ponta_WriteDataToLogTextFile(logText, "")
            logText = logText & " For TransactionID = " & transID & ", ComputerID = " & transComID
            InsertErrorDetail(dbUtil, conn, logText)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Appends to a daily file, Log\FrontToPontaLog_ddMMyyyy.txt, under the application's startup
    ''' folder. A non-blank header is written with a millisecond timestamp. A non-empty detail adds
    ''' the detail, when not blank, and a dashed separator. Every call in this module passes an
    ''' empty detail, so only timestamped headers are written. Any I/O error, such as a missing Log
    ''' folder, is swallowed and returns False.
    ''' </summary>
    Friend Function Ponta_WriteDataToLogTextFile(ByVal logHeader As String, ByVal logDetail As String) As Boolean
        Dim DirSpr As String = System.IO.Path.DirectorySeparatorChar
        Dim StrFileName As String = "FrontToPontaLog_" & Format(Now, "ddMMyyyy") & ".txt"

        StrFileName = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "Log" & System.IO.Path.DirectorySeparatorChar & StrFileName
        Dim aFileStream As System.IO.FileStream
        Dim aStreamWriter As System.IO.StreamWriter
        Try
            aFileStream = New System.IO.FileStream(StrFileName, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.Write)
            aStreamWriter = New System.IO.StreamWriter(aFileStream)
            If Trim(logHeader) <> "" Then
                aStreamWriter.WriteLine(Format(Now, "dd-MM-yyyy HH:mm:ss.fff") & " : " & logHeader)
            End If
            If logDetail <> "" Then
                If Trim(logDetail) <> "" Then
                    aStreamWriter.WriteLine(logDetail)
                End If
                aStreamWriter.WriteLine("--------------------------------------------------------------------------------")
            End If

            aStreamWriter.Close()
            aFileStream.Close()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Decides whether this sale may still earn points under a limit from program property 116; a
    ''' non-numeric or non-positive value means no limit and True. Otherwise PointType 1 row counts
    ''' are added and PointType 2 counts subtracted, and False is returned once the net count
    ''' reaches the limit. Example: limit 3 with 4 type 1 rows and 1 type 2 row nets 3 and returns
    ''' False.
    ''' </summary>
    Friend Function Ponta_CanCalculateRewardPointForThisMember(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal dbTrans As MySqlTransaction, ByVal transID As Integer, ByVal transComID As Integer, ByVal transSaleDate As String, ByVal shopID As Integer) As Boolean
        Dim dtRewardHistory As DataTable
        Dim i, noRewardTime As Integer
        Dim maxRewardPointTime As Integer
        Dim propValue As String = GetProgramPropertyTextValue(clsUtilData.POSProgramPropertyList, 116, "")
        If IsNumeric(propValue) = False Then
            Return True
        End If
        maxRewardPointTime = CInt(propValue)
        If maxRewardPointTime <= 0 Then
            Return True
        End If

        ' The history query runs in the caller's transaction. transSaleDate is converted with
        ' CDate and reformatted for MySQL, so it must parse as a date in the current culture.
        dtRewardHistory = Ponta_GetNoRewardPointHistoryForThisMember(dbUtil, conn, dbTrans, FormatDateForMySQL(CDate(transSaleDate)), shopID, transID, transComID)

        noRewardTime = 0
        For i = 0 To dtRewardHistory.Rows.Count - 1
            Select Case dtRewardHistory.Rows(i)("PointType")
                Case 1
                    noRewardTime = noRewardTime + dtRewardHistory.Rows(i)("NoRow")
                Case 2
                    noRewardTime = noRewardTime - dtRewardHistory.Rows(i)("NoRow")
            End Select

        Next

        If maxRewardPointTime <= noRewardTime Then
            Return False
        End If

        Return True
    End Function

#End Region

#End Region

#Region "Redeem And Reward Point Extra Function"

#Region "Delete Redeem Transaction For Payment Or Discount Function"

    ''' <summary>
    ''' Voids every redeem listed in dtRedeemTransaction: each one's history is reversed in redeem
    ''' mode and the redeem deleted. All rows share one serializable transaction, so any failure
    ''' rolls back every row and is recorded as an error detail. An empty table returns True at
    ''' once. isFromVoidHoldDiscount chooses the void note. Afterwards, outside third-party system
    ''' 1, all point summaries are pushed to headquarters and the push result is not used.
    ''' </summary>
    Friend Function DeleteRedeemTransactionForDiscountFromRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal dtRedeemTransaction As DataTable, ByVal voidStaffID As Integer, ByVal voidDate As DateTime, ByVal insertFromComID As Integer, ByVal isFromVoidHoldDiscount As Boolean) As Boolean
        Dim dbTrans As MySqlTransaction
        If dtRedeemTransaction.Rows.Count = 0 Then
            Return True
        End If
        ' Server time is taken once and shared by every void row and deletion in the loop.
        Dim updateDateForVoidTransaction As String = FormatDateTimeForMySQL(GetServerCurrentDateTime(dbUtil, conn))
        Dim voidNote As String
        If isFromVoidHoldDiscount Then
            voidNote = "Cancel Discount from unsuccessful redeem."
        Else
            voidNote = ""
        End If
        'delete  redeem transaction
        dbTrans = conn.BeginTransaction(IsolationLevel.Serializable)
        Try
            Dim newPointType As Integer
            Dim totalPoint As Decimal

            For i As Integer = 0 To dtRedeemTransaction.Rows.Count - 1
                InsertVoidRewardPoint(dbUtil, conn, dbTrans, CInt(dtRedeemTransaction.Rows(i)("TransactionID")), CInt(dtRedeemTransaction.Rows(i)("ComputerID")), voidStaffID, voidDate, updateDateForVoidTransaction, insertFromComID, voidNote, 1, totalPoint, newPointType)

                RewardRedeemPointMySQL.DeleteRedeemTransactionForPayment(dbUtil, conn, dbTrans, CInt(dtRedeemTransaction.Rows(i)("TransactionID")), CInt(dtRedeemTransaction.Rows(i)("ComputerID")), voidStaffID, updateDateForVoidTransaction, "Auto Cancel Discount")
            Next
            dbTrans.Commit()
        Catch ex As Exception
            dbTrans.Rollback()
            InsertErrorDetail(dbUtil, conn, "Error When Void Redeem Transaction For Discount From Redeem : " & ex.ToString)
            Return False
        End Try
        'SO...Send Reward Point History Data To Web Server
        If clsUtilData.POSThirdPartyRewardSystem <> 1 Then
            SentPointSummaryToHQ(dbUtil, conn)
        End If
        Return True
    End Function

#End Region

#Region "Void Transaction That Has Payment Or Discount By Redeem Point"
    ''' <summary>
    ''' Voids the payment or discount redeems of one sale inside the caller's transaction; nothing
    ''' is committed or rolled back here, and exceptions reach the caller. Each redeem found has its
    ''' history reversed in redeem mode and is passed to VoidRedeemTransaction with 5 and a note of
    ''' Void Discount when isForPaymentType is 2, else Void Payment. hasDataForVoid reports whether
    ''' any redeem was found, and the return value is always True.
    ''' </summary>
    Friend Function VoidPaymentOrDiscountByRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal dbTrans As MySqlTransaction, ByVal transID As Integer, ByVal transComID As Integer, ByVal voidStaffID As Integer, ByVal voidDate As DateTime, ByVal updateDate As String, ByVal insertFromComID As Integer, ByVal isForPaymentType As Integer, ByRef hasDataForVoid As Boolean) As Boolean
        hasDataForVoid = False
        Dim dtRedeemTransaction As DataTable
        dtRedeemTransaction = GetRedeemTransactionForPayment(dbUtil, conn, dbTrans, transID, transComID, isForPaymentType, "2")
        Dim voidNote As String
        Dim totalPoint As Decimal
        Dim newPointType As Integer
        For i As Integer = 0 To dtRedeemTransaction.Rows.Count - 1
            InsertVoidRewardPoint(dbUtil, conn, dbTrans, CInt(dtRedeemTransaction.Rows(i)("TransactionID")), CInt(dtRedeemTransaction.Rows(i)("ComputerID")), voidStaffID, voidDate, updateDate, insertFromComID, "", 1, totalPoint, newPointType)
            If isForPaymentType = 2 Then
                voidNote = "Void Discount"
            Else
                voidNote = "Void Payment"
            End If
            RewardRedeemPointMySQL.VoidRedeemTransaction(dbUtil, conn, dbTrans, CInt(dtRedeemTransaction.Rows(i)("TransactionID")), CInt(dtRedeemTransaction.Rows(i)("ComputerID")), 5, voidStaffID, updateDate, voidNote)
        Next
        If dtRedeemTransaction.Rows.Count > 0 Then
            hasDataForVoid = True
        End If

        Return True
    End Function

#End Region

#Region "Void Transaction For LogaSystem"

    'Void Transaction To Loga System
    'LoyaltyPoint
    'VCRedeem
    Friend Function SendVoidTransactionToLogaSystemProcess(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, ByVal isForVoidRedeemTransaction As Boolean, ByVal isForVoidPayByRedeemOrDiscount As Boolean, ByRef resultText As String) As Boolean

        ' Mirrors a void to the linked system through POSLink2OtherSystem for the member of the
        ' first history row found. The linked-system calls' results are not used, and resultText
        ' is cleared before True is returned.
        Dim dtMember As DataTable
        resultText = ""

        Dim dtRewardPoint As DataTable
        ' A reward void reads type 1 rows and a redeem void reads type 3 rows. A pay-by-redeem or
        ' discount void uses the helper, passing types "1, 2" as one comma-separated list together
        ' with "3".
        If isForVoidRedeemTransaction = False Then
            dtRewardPoint = GetRewardPointHistory(dbUtil, conn, transID, transComID, "1")
        Else
            If isForVoidPayByRedeemOrDiscount = False Then
                dtRewardPoint = GetRewardPointHistory(dbUtil, conn, transID, transComID, "3")
            Else
                Dim pointType As String = "1" & ", " & "2"
                dtRewardPoint = GetRewardPointHistoryFromRedeemPaymentOrDiscountForThisTransactionForVoid(dbUtil, conn, transID, transComID, pointType, "3")
            End If
        End If

        If dtRewardPoint.Rows.Count = 0 Then
            'No Data About Reward Point, So....Stop The Process
            Return True
        End If
        ' Only the first row's MemberID selects the link row; without a link row nothing is sent.
        dtMember = GetLogaMemberLink(dbUtil, conn, CInt(dtRewardPoint.Rows(0)("MemberID")))
        If dtMember.Rows.Count <> 0 Then
            If dtMember.Rows.Count > 0 Then
                If IsDBNull(dtMember.Rows(0)("Loga_PCardID")) Then dtMember.Rows(0)("Loga_PCardID") = ""
                If IsDBNull(dtMember.Rows(0)("Loga_UID")) Then dtMember.Rows(0)("Loga_UID") = ""

                Dim inputNumber As String
                Dim splitValue() As String
                For i As Integer = 0 To dtRewardPoint.Rows.Count - 1
                    If IsDBNull(dtRewardPoint.Rows(i)("ReceiptNumber")) Then dtRewardPoint.Rows(i)("ReceiptNumber") = ""
                    If isForVoidRedeemTransaction = False Then
                        Dim outData As New POSLinkToOtherSystem.iNetLoga_VoidMemberRewardPoint_Data
                        clsUtilData.POSLink2OtherSystem.iNetLoga_VoidRewardPoint(CStr(dtMember.Rows(0)("Loga_UID")), CStr(dtMember.Rows(0)("Loga_PCardID")), CDec(dtRewardPoint.Rows(i)("TotalPoint")), CStr(dtRewardPoint.Rows(i)("ReceiptNumber")), outData, resultText)
                    Else
                        ' A redeem receipt number containing a colon is cut to the trimmed part
                        ' before the first colon, so "RC01 : X" becomes "RC01"; without a colon
                        ' the number is sent unchanged.
                        inputNumber = CStr(dtRewardPoint.Rows(i)("ReceiptNumber"))
                        splitValue = Split(inputNumber, ":")
                        If splitValue.Length >= 2 Then
                            inputNumber = Trim(splitValue(0))
                        End If
                        ' Redeem history holds the points as a negative change, so the absolute
                        ' value is written back into the row and sent as a positive amount.
                        dtRewardPoint.Rows(i)("TotalPoint") = Math.Abs(dtRewardPoint.Rows(i)("TotalPoint"))
                        Dim outData As New POSLinkToOtherSystem.iNetLoga_MemberInfo_Data
                        clsUtilData.POSLink2OtherSystem.iNetLoga_VoidRedeemPoint(CStr(dtMember.Rows(0)("Loga_UID")), CStr(dtMember.Rows(0)("Loga_PCardID")), CDec(dtRewardPoint.Rows(i)("TotalPoint")), inputNumber, outData, resultText)
                    End If
                Next

            End If
        End If
        resultText = ""

        Return True

    End Function

#End Region

#Region "Reset Reward Point Before Some Date"

    ''' <summary>
    ''' Expires reward points earned before resetPointBeforeDate. For each member returned by
    ''' GetPointForResetRewardPointBeforeDate, that member's reward rows are first offset by
    ''' TotalForRedeemPoint, and whatever remains of each row is written as a negative type 5
    ''' history row. The rows are inserted in multi-row batches, then the point summary is cleared
    ''' and recalculated. All of this runs in one serializable transaction that is rolled back on
    ''' any error, with the text in resultText.
    ''' </summary>
    Friend Function CreatePointForResetRewardPointBeforeDate(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal resetPointBeforeDate As Date, ByVal logFileName As String, ByRef resultText As String) As Boolean
        Dim adjustReward As Boolean
        Dim j, noRewardHist As Integer
        Dim titleText As String
        Dim currentPoint As Decimal
        Dim pointLessThenZero As Decimal
        Dim oldPointHistoryID As String
        Dim dtRewardHistory As New DataTable
        Dim dtPointDataForExpire, dtRewardPointHistory As DataTable
        Dim dbTrans As MySqlTransaction
        Dim adjustRewardPoint As Decimal
        Dim timeLimit, currentTimeRows As Integer
        Dim sqlInsert As StringBuilder
        Dim updateDate As DateTime
        Dim updateTime As String
        Dim currentDate As Date

        Dim resultMessage As String
        WriteRewardDataToLogFile("Start Create Point For Reset Reward Point Before " & Format(resetPointBeforeDate, "dd MMMM yyyy"), "", logFileName)

        'Get Reward Point And Redeem Point History From Database
        resultMessage = "Get Point & History Data For Reset Reward Point"
        WriteRewardDataToLogFile(resultMessage, "", logFileName)
        ' dtRewardHistory goes in empty and is then read by MemberID for its TotalPoint,
        ' TransactionID and ComputerID columns. No member rows means True with nothing written.
        dtPointDataForExpire = GetPointForResetRewardPointBeforeDate(dbUtil, conn, resetPointBeforeDate, dtRewardHistory)
        If dtPointDataForExpire.Rows.Count = 0 Then
            resultText = ""
            Return True
        End If

        ' Server time supplies both the timestamps of the adjustment rows and, through its date
        ' part, the date stored on them.
        updateDate = GetServerCurrentDateTime(dbUtil, conn)
        updateTime = FormatDateTimeForMySQL(updateDate)
        currentDate = updateDate.Date
        dtRewardPointHistory = GetTableInfo(dbUtil, conn, "RewardPointHistory")

        ' Pending value strings are flushed with one grouped insert once 500 or more have built
        ' up. The check runs only after a whole member, so a batch can exceed 500 by that member's
        ' rows.
        timeLimit = 500
        sqlInsert = New StringBuilder
        currentTimeRows = 0

        dbTrans = conn.BeginTransaction(IsolationLevel.Serializable)
        Try
            'Create Adjust Point History For Expired Reward Point
            Dim aRowReward() As DataRow
            For j = 0 To dtPointDataForExpire.Rows.Count - 1
                ' Select returns this member's reward rows, and their order there decides which
                ' rows the redeem offset absorbs first.
                aRowReward = dtRewardHistory.Select("MemberID = " & dtPointDataForExpire.Rows(j)("MemberID"))

                ' Null TotalPoint and TotalForRedeemPoint are written back as 0 in the fetched
                ' table before conversion.
                If IsDBNull(dtPointDataForExpire.Rows(j)("TotalPoint")) Then dtPointDataForExpire.Rows(j)("TotalPoint") = 0
                currentPoint = CDec(dtPointDataForExpire.Rows(j)("TotalPoint"))

                If IsDBNull(dtPointDataForExpire.Rows(j)("TotalForRedeemPoint")) Then dtPointDataForExpire.Rows(j)("TotalForRedeemPoint") = 0

                pointLessThenZero = CDec(dtPointDataForExpire.Rows(j)("TotalForRedeemPoint"))
                ' The offset absorbs reward rows until it is used up. Example: offset -120 with
                ' rows 100, 50 and 30. First 100 - 120 = -20, which writes nothing and keeps -20.
                ' Then 50 - 20 = 30 expires 30 and clears the offset. The last row expires all 30.
                ' An offset of 0 expires every row in full.
                For k As Integer = 0 To aRowReward.Length - 1
                    If pointLessThenZero = 0 Then
                        adjustReward = True
                        adjustRewardPoint = CDec(aRowReward(k)("TotalPoint"))
                    Else
                        If aRowReward(k)("TotalPoint") + pointLessThenZero > 0 Then
                            adjustReward = True
                            adjustRewardPoint = aRowReward(k)("TotalPoint") + pointLessThenZero
                            pointLessThenZero = 0
                        Else
                            pointLessThenZero = pointLessThenZero + aRowReward(k)("TotalPoint")
                            adjustReward = False
                        End If
                    End If

                    If adjustReward = True Then


                        'Create Adjust Reward Point For Point Expired
                        titleText = "Reset Point For Point Expire"
                        ' The change is stored negated and currentPoint falls by it, so each row
                        ' carries the balance before itself; a balance of 60 with two adjustments
                        ' of 30 records 60 and then 30.
                        adjustRewardPoint = -adjustRewardPoint
                        oldPointHistoryID = RewardRedeemPointMySQL.GetNewPointHistoryID(dbUtil, conn, dbTrans, noRewardHist)
                        sqlInsert.Append(RewardRedeemPointMySQL.StringForRewardPointHistory(dtRewardPointHistory, oldPointHistoryID, noRewardHist, CInt(aRowReward(k)("TransactionID")), CInt(aRowReward(k)("ComputerID")), 5, 0, "", 0, 0, currentPoint, adjustRewardPoint, currentDate, CInt(dtPointDataForExpire.Rows(j)("MemberID")), 2, updateTime, updateTime, titleText, "", "", 0) & ", ")

                        resultMessage = "Create Adjust Point : " & Format(adjustRewardPoint, "#,##0.##") & " for TransactionID = " & aRowReward(k)("TransactionID") & ", ComputerID = " & aRowReward(k)("ComputerID") & ", MemberID = " & dtPointDataForExpire.Rows(j)("MemberID")

                        WriteRewardDataToLogFile(resultMessage, "", logFileName)

                        currentPoint += adjustRewardPoint
                        currentTimeRows += 1
                    End If
                Next

                If currentTimeRows >= timeLimit Then
                    titleText = sqlInsert.ToString
                    If titleText <> "" Then
                        ' Mid drops the trailing ", " appended after the last value string before
                        ' the grouped insert.
                        titleText = Mid(titleText, 1, Len(titleText) - 2)
                        RewardRedeemPointMySQL.InsertGroupOfRewardPointHistoryIntoDatabase(dbUtil, conn, dbTrans, dtRewardPointHistory, titleText)
                    End If

                    currentTimeRows = 0
                    sqlInsert = New StringBuilder
                End If
            Next

            ' Flushes any value strings left after the last member.
            If currentTimeRows > 0 Then
                titleText = sqlInsert.ToString
                If titleText <> "" Then
                    titleText = Mid(titleText, 1, Len(titleText) - 2)
                    RewardRedeemPointMySQL.InsertGroupOfRewardPointHistoryIntoDatabase(dbUtil, conn, dbTrans, dtRewardPointHistory, titleText)
                End If

                currentTimeRows = 0
                sqlInsert = New StringBuilder
            End If
            titleText = ""
            ' The member ID list for the recalculation is built only for 2000 members or fewer;
            ' above that an empty list is passed to ClearAndReCalculatePointSummary.
            If dtPointDataForExpire.Rows.Count <= 2000 Then 'Check Reduce Data For Update
                For j = 0 To dtPointDataForExpire.Rows.Count - 1
                    titleText = titleText & dtPointDataForExpire.Rows(j)("MemberID") & ", "
                Next
                titleText = Mid(titleText, 1, Len(titleText) - 2)
            End If

            resultMessage = ""
            WriteRewardDataToLogFile(resultMessage, "", logFileName)

            'Clear & ReCalculate Point Summary Table
            RewardRedeemPointMySQL.ClearAndReCalculatePointSummary(dbUtil, conn, dbTrans, titleText, updateTime)

            dbTrans.Commit()
        Catch ex As Exception
            dbTrans.Rollback()
            resultMessage = "Error : " & ex.ToString
            ' A single-space detail is blank after Trim, so only the dashed separator follows the
            ' header.
            WriteRewardDataToLogFile(resultMessage, " ", logFileName)
            resultText = ex.ToString
            Return False
        End Try

        WriteRewardDataToLogFile("Finish Create Point For Reset Reward Point", " ", logFileName)
        resultText = ""

        Return True

    End Function

    ''' <summary>
    ''' Appends to the log path given by the caller, and an empty logFileName turns logging off and
    ''' returns True. A non-blank header is written with a millisecond timestamp. Any non-empty
    ''' detail adds a dashed separator, and the detail text itself only when not blank. I/O errors
    ''' are swallowed and return False.
    ''' </summary>
    Private Function WriteRewardDataToLogFile(ByVal logHeader As String, ByVal logDetail As String, ByVal logFileName As String) As Boolean
        Dim DirSpr As String = System.IO.Path.DirectorySeparatorChar
        Dim iCulture = System.Globalization.CultureInfo.InvariantCulture
        Dim StrFileName As String = Now.ToString("ddMMyyyy", iCulture)
        If logFileName = "" Then
            Return True
        End If

        Dim aFileStream As System.IO.FileStream
        Dim aStreamWriter As System.IO.StreamWriter
        Try
            aFileStream = New System.IO.FileStream(logFileName, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.Write)
            aStreamWriter = New System.IO.StreamWriter(aFileStream)
            If Trim(logHeader) <> "" Then
                aStreamWriter.WriteLine(Format(Now, "dd-MM-yyyy HH:mm:ss.fff") & " : " & logHeader)
            End If
            If logDetail <> "" Then
                If Trim(logDetail) <> "" Then
                    aStreamWriter.WriteLine(logDetail)
                End If
                aStreamWriter.WriteLine("--------------------------------------------------------------------------------")
            End If

            aStreamWriter.Close()
            aFileStream.Close()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


#End Region

#Region "Retreive Price And VAT And Service Charge From OrderDetail"

    ''' <summary>
    ''' Splits one order row into sale price, VAT and service charge, using VATPercent and
    ''' ServiceChargePercent from the first row of dtTransDetail. VAT on SalePrice comes from
    ''' CalculateProductVAT for VAT-included prices, or from SalePrice minus
    ''' CalculateProductPriceExcludeVAT for VAT-excluded prices. It is 0 for any other VAT type.
    ''' </summary>
    Friend Sub Point_RetreivePriceAndServiceChargeAndVATFromOrderDetail(ByVal dtTransDetail As DataTable, ByVal dtOrder As DataTable, ByVal orderIndex As Integer, ByRef orderSalePrice As Decimal, ByRef orderVAT As Decimal, ByRef orderServiceCharge As Decimal)
        orderSalePrice = CDec(dtOrder.Rows(orderIndex)("SalePrice"))
        Dim totalPrice, totalPriceVAT, orderServiceChargeWithouVAT, orderServiceChargeVAT As Decimal

        Select Case dtOrder.Rows(orderIndex)("VATType")
            Case POSTypeClass.VATType.VAT_PRICE_INCLUDE_VAT
                orderVAT = CalculateProductVAT(CDec(dtOrder.Rows(orderIndex)("SalePrice")), CDec(dtTransDetail.Rows(0)("VATPercent")))
            Case POSTypeClass.VATType.VAT_PRICE_EXCLUDE_VAT
                orderVAT = orderSalePrice - CalculateProductPriceExcludeVAT(CDec(dtOrder.Rows(orderIndex)("SalePrice")), CDec(dtTransDetail.Rows(0)("VATPercent")))
            Case Else
                orderVAT = 0
        End Select


        ' Service charge is computed only for a non-zero percentage, and its base is TotalPrice
        ' only for the FromNetAmount type. For VAT-excluded rows the VAT part is taken off
        ' TotalPrice first. For any other service-charge type totalPrice keeps its initial 0,
        ' which yields a charge of 0.
        If dtTransDetail.Rows(0)("ServiceChargePercent") <> 0 Then
            Select Case (clsUtilData.POSServiceChargeType)
                Case ServiceChargeType.FromNetAmount
                    totalPrice = CDec(dtOrder.Rows(orderIndex)("TotalPrice"))
                    Select Case dtOrder.Rows(orderIndex)("VATType")
                        Case POSTypeClass.VATType.VAT_PRICE_INCLUDE_VAT
                            totalPriceVAT = CalculateProductVAT(totalPrice, CDec(dtTransDetail.Rows(0)("VATPercent")))
                        Case POSTypeClass.VATType.VAT_PRICE_EXCLUDE_VAT
                            totalPriceVAT = totalPrice - CalculateProductPriceExcludeVAT(totalPrice, CDec(dtTransDetail.Rows(0)("VATPercent")))
                            totalPrice = totalPrice - totalPriceVAT
                        Case Else
                            totalPriceVAT = 0
                    End Select
            End Select

            ' Example: TotalPrice 200 on a VAT-included row with a 10% charge gives 20. With 7%
            ' VAT not included in the charge, VAT of 1.40 is added, so orderServiceCharge is 21.40
            ' when two decimal places are configured.
            orderServiceChargeWithouVAT = (totalPrice * dtTransDetail.Rows(0)("ServiceChargePercent")) / 100

            ' VAT on the charge is added only when shop property IsServiceChargeIncludeVAT is not
            ' 1. It is rounded with the shop's VAT rounding type and digits, then formatted to
            ' POSNoDecimalDigitForCalculateVAT places.
            If clsUtilData.POSShopProperty("IsServiceChargeIncludeVAT") <> 1 Then
                orderServiceChargeVAT = (orderServiceChargeWithouVAT * dtTransDetail.Rows(0)("VATPercent")) / 100
                orderServiceChargeVAT = CDec(Format(RoundingPrice(orderServiceChargeVAT, clsUtilData.POSVATRoundType, RoundTo.RoundToSatang, clsUtilData.POSNoDigitForRoundingDecimal), GetDecimalPositionString(clsUtilData.POSNoDecimalDigitForCalculateVAT)))
            Else
                orderServiceChargeVAT = 0
            End If
            ' CDec of the formatted text rounds the final charge to the configured number of VAT
            ' decimal places.
            orderServiceCharge = CDec(Format(orderServiceChargeWithouVAT + orderServiceChargeVAT, GetDecimalPositionString(clsUtilData.POSNoDecimalDigitForCalculateVAT)))
        Else
            orderServiceCharge = 0
        End If

    End Sub


#End Region


#End Region

#End Region

End Module
