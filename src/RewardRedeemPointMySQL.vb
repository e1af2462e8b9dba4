Imports System.Data.SqlClient
Imports POSMySQL.POSControl
Imports MySql.Data.MySqlClient
Imports DLLPOSTypeClass
Imports FrontUtil
Imports FrontUtil.clsUtilData
Imports pRoMiSeUtil.pRoMiSeUtil
Imports pRoMiSeProgramProperty
Imports POSTypeClass

''' <summary>
''' Data access for a member reward-point and redeem scheme on MySQL. Every shared function builds
''' its SQL by concatenation and runs it through the CDBUtil it is given, reading with List and
''' writing with sqlExecute. Points are signed rows in RewardPointHistory, and RewardPointSummary
''' holds one running total per member: InsertOrUpdateRewardPointSummary adjusts it, and the clear,
''' recalculate and reset routines rebuild it from history. Redeem bills live in
''' RedeemPointOrderTransaction and its detail table, and they link to the sale they pay for or
''' discount through PayForTransactionID and PayForComputerID. Functions that take a
''' MySqlTransaction pass it to every statement they run; the others run on the connection alone.
''' Date and date-time parameters typed String go into the SQL verbatim and must already be SQL
''' literals, while Date parameters are formatted here with FormatDateForMySQL.
''' </summary>
Friend Class RewardRedeemPointMySQL

#Region "Function for Reward Point History"

    ''' <summary>
    ''' Writes one RewardPointHistory row under a new GUID key and returns that key. With
    ''' POSCRMFeature on, it also calls SynctData_InsertRewardPointHistory with the same objTrans.
    ''' </summary>
    Public Shared Function InsertRewardPointHistoryIntoDatabase(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
                ByVal dtRewardHistoryField As DataTable, ByVal historyComID As Integer, _
                ByVal transID As Integer, ByVal comID As Integer, ByVal pointType As Integer, _
                ByVal shopID As Integer, ByVal shopCode As String, ByVal shopName As String, ByVal brandID As Integer, _
                ByVal receiptNo As String, ByVal receiptPrice As Decimal, ByVal totalPointPrice As Decimal, _
                ByVal previousPoint As Decimal, ByVal rewardPoint As Decimal, ByVal pointDate As Date, _
                ByVal memberID As Integer, ByVal staffID As Integer, _
                ByVal historyDateTime As String, ByVal editReason As String) As String
        ' The key is a fresh GUID. historyComID is stored alongside it but plays no part in making
        ' it.
        Dim histID As String = GetNewPointHistoryID(dbUtil, objCnn, objTrans, historyComID)

        ' The same historyDateTime fills both HistoryDateTime and InsertAtHQDateTime.
        Dim groupOfHistory As String = StringForRewardPointHistory(dtRewardHistoryField, histID, historyComID, _
                transID, comID, pointType, shopID, receiptNo, receiptPrice, totalPointPrice, previousPoint, rewardPoint, pointDate, memberID, staffID, _
                historyDateTime, historyDateTime, editReason, shopCode, shopName, brandID)
        Dim sqlStr As String, rtn As Integer
        ' The single tuple goes through the same group INSERT that the batch routines use. The
        ' column list and the tuple are therefore built from one dtRewardHistoryField and agree on
        ' the optional shop columns. Any error raised by the INSERT leaves this function before
        ' the sync step below, so no sync record is written for a row that failed.
        rtn = InsertGroupOfRewardPointHistoryIntoDatabase(dbUtil, objCnn, objTrans, dtRewardHistoryField, groupOfHistory)

        ' Sync data insert to contact center -----------------------------
        If clsUtilData.POSCRMFeature Then
            ' The remark only labels the sync record and is built from the same receiptNo and
            ' rewardPoint that went into the history row. Example: a Sale of 12.5 points on
            ' receipt R001 gives "Sale : ReceiptNo = R001, RewardPoint = 12.5" under a culture
            ' whose decimal separator is a dot.
            Dim productOrderTransRemark As String = "Reward Point History : "
            ' Point type 5 appends its text to the default prefix, while the four named types
            ' replace the prefix. Any other type keeps only the prefix.
            Select Case pointType
                Case clsUtilData.PointType.Sale
                    productOrderTransRemark = "Sale : ReceiptNo = " & receiptNo & ", RewardPoint = " & CStr(rewardPoint)
                Case clsUtilData.PointType.VoidSale
                    productOrderTransRemark = "Void Sale : ReceiptNo = " & receiptNo & ", RewardPoint = " & CStr(rewardPoint)
                Case clsUtilData.PointType.Redeem
                    productOrderTransRemark = "Redeem : ReceiptNo = " & receiptNo & ", RewardPoint = " & CStr(rewardPoint)
                Case clsUtilData.PointType.VoidRedeem
                    productOrderTransRemark = "Void Redeem : ReceiptNo = " & receiptNo & ", RewardPoint = " & CStr(rewardPoint)
                ' Unlike the other cases, this one passes the adjusted value through Format with
                ' StringFormat_Amount instead of CStr, so its digits follow that amount format.
                Case 5
                    productOrderTransRemark = productOrderTransRemark & "Edit Point : AdjustPoint = " & Format(rewardPoint, clsUtilData.StringFormat_Amount)
            End Select
            ' The sync call gets the same objTrans, so its writes commit or roll back together
            ' with the history row. histID and historyComID give it the two-part key of the new
            ' row, and historyDateTime is passed in two argument positions. No Try surrounds the
            ' call, so an error here reaches the caller after the INSERT has already run inside
            ' objTrans.
            POSDBSQLFront.POSSyncAndActionDataSQL.SynctData_InsertRewardPointHistory(dbUtil, objCnn, objTrans, shopID, _
                        historyDateTime, histID, historyComID, productOrderTransRemark, historyDateTime)
        End If
        ' ----------------------------------------------------------------


        InsertRewardPointHistoryIntoDatabase = histID

        Exit Function
    End Function

    ''' <summary>
    ''' Runs one INSERT carrying every tuple in groupOfHistory, which is appended after VALUES
    ''' unchanged. It must therefore hold one or more tuples from StringForRewardPointHistory joined
    ''' by ", ", with no trailing comma. It must not be empty either, since "VALUES" with nothing
    ''' after it is a MySQL syntax error; the batch routines in this class trim the last two
    ''' characters before calling.
    ''' </summary>
    Public Shared Function InsertGroupOfRewardPointHistoryIntoDatabase(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal dtRewardHistoryField As DataTable, ByVal groupOfHistory As String) As Integer
        Dim sqlStr As String

        ' The three extra columns are added only when the table has ShopCode.
        ' StringForRewardPointHistory makes the same check, so both calls must get the same
        ' dtRewardHistoryField or the column and value counts differ.
        Dim forAMSStr As String = ""
        If pRoMiSeUtil.pRoMiSeUtil.HasFieldInDataTable(dtRewardHistoryField, "ShopCode") = True Then
            forAMSStr = forAMSStr & ", ShopCode, ShopName, BrandID "
        End If

        ' The columns here must line up one for one with the tuple order in
        ' StringForRewardPointHistory. PointDate comes after TotalPoint in both, and the fixed
        ' AlreadyExportToHQ value sits just before the optional shop columns.
        sqlStr = "Insert INTO RewardPointHistory(HistoryID, HistoryComputerID, " & _
                    "TransactionID, ComputerID, PointType, " & _
                    " ShopID, ReceiptNumber, ReceiptPrice, TotalPointPrice, PreviousPoint, TotalPoint, PointDate, " & _
                    " MemberID, StaffID, " & _
                    " HistoryDateTime, InsertAtHQDateTime, Reason, AlreadyExportToHQ" & forAMSStr & ") VALUES" & groupOfHistory
        ' No Try surrounds this call, so any error from sqlExecute, such as a duplicate key,
        ' reaches the caller. In the batch loops that stops every remaining batch, and undoing the
        ' earlier ones is left to the caller's rollback of objTrans.
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        ' Always returns 0; the row count from sqlExecute is not passed back.
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds one parenthesised VALUES tuple in the column order of
    ''' InsertGroupOfRewardPointHistoryIntoDatabase, with AlreadyExportToHQ fixed at 0. Several
    ''' tuples joined by ", " can go into one INSERT.
    ''' </summary>
    Public Shared Function StringForRewardPointHistory(ByVal dtRewardHistoryField As DataTable, _
                ByVal historyID As String, ByVal historyComID As Integer, _
                ByVal transID As Integer, ByVal comID As Integer, ByVal pointType As Integer, _
                ByVal shopID As Integer, ByVal receiptNo As String, ByVal receiptPrice As Decimal, ByVal totalPointPrice As Decimal, _
                ByVal previousPoint As Decimal, ByVal rewardPoint As Decimal, ByVal pointDate As Date, _
                ByVal memberID As Integer, ByVal staffID As Integer, _
                ByVal historyDateTime As String, ByVal insertAtHQDateTime As String, ByVal editReason As String, _
                ByVal shopCode As String, ByVal shopName As String, ByVal brandID As Integer) As String
        ' Builds the tuple text only and touches no database. Text values are quoted after
        ' ReplaceSuitableStringForSQL, integers and decimals go in bare through CStr, and
        ' pointDate is formatted by FormatDateForMySQL.
        Dim sqlStr As String

        Dim forAMSStr As String = ""
        If pRoMiSeUtil.pRoMiSeUtil.HasFieldInDataTable(dtRewardHistoryField, "ShopCode") = True Then
            ' shopCode and shopName are quoted after ReplaceSuitableStringForSQL, and brandID goes
            ' in as a bare number. The leading ", " joins these three values onto the
            ' AlreadyExportToHQ value of 0, which matches the column order that
            ' InsertGroupOfRewardPointHistoryIntoDatabase adds.
            forAMSStr = forAMSStr & ", '" & ReplaceSuitableStringForSQL(shopCode) & "', '" & ReplaceSuitableStringForSQL(shopName) & "', " & CStr(brandID) & " "
        End If

        ' historyDateTime and insertAtHQDateTime go in verbatim, so each must already be a
        ' complete SQL expression with its own quotes. CStr formats Decimal with the current
        ' culture, so this SQL relies on a culture whose decimal separator is a dot.
        sqlStr = "(" & "'" & ReplaceSuitableStringForSQL(historyID) & "', " & CStr(historyComID) & ", " & _
                "" & CStr(transID) & ", " & _
                "" & CStr(comID) & ", " & _
                "" & CStr(pointType) & ", " & _
                "" & CStr(shopID) & "," & "'" & ReplaceSuitableStringForSQL(receiptNo) & "', " & _
                "" & CStr(receiptPrice) & ", " & _
                "" & CStr(totalPointPrice) & "," & _
                "" & CStr(previousPoint) & ", " & _
                "" & CStr(rewardPoint) & ", " & _
                "" & FormatDateForMySQL(pointDate) & ", " & _
                "" & CStr(memberID) & "," & CStr(staffID) & ", " & _
                "" & historyDateTime & ", " & _
                "" & insertAtHQDateTime & ", '" & _
                "" & ReplaceSuitableStringForSQL(editReason) & "', 0" & forAMSStr & ") "

        ' The result starts with "(" and ends with ") " and carries no trailing comma. Batch
        ' callers therefore append ", " after each tuple and cut the final two characters before
        ' sending the batch.
        Return sqlStr
    End Function

    ''' <summary>
    ''' Neutralises one redeem history row, found by its two-part key, rather than deleting it as
    ''' DeleteRewardPointHistory does, so the row remains on record. updateDate is inserted verbatim
    ''' and must be a complete SQL literal. The result is whatever sqlExecute returns for the
    ''' UPDATE; nothing here changes RewardPointSummary.
    ''' </summary>
    Public Shared Function UpdateRewardPointHistoryForRedeemPointFailedToUpdateAtHQ(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal histID As String, ByVal historyComID As Integer, ByVal updateDate As String) As Integer
        Dim sqlStr As String
        ' MySQL computes PointType as ten times the value of PointType.Redeem, so filters on
        ' PointType.Redeem no longer match this row. TotalPoint 0 also takes it out of every
        ' Sum(TotalPoint). AlreadyExportToHQ goes back to 0, so the row counts as not yet
        ' exported.
        sqlStr = "Update RewardPointHistory Set TotalPoint = 0, PointType = " & CStr(clsUtilData.PointType.Redeem) & " * 10, " & _
                " HistoryDateTime = " & updateDate & ", AlreadyExportToHQ = 0 Where HistoryID = '" & ReplaceSuitableStringForSQL(histID) & "' AND HistoryComputerID = " & CStr(historyComID)
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

    ''' <summary>
    ''' Removes one history row by HistoryID and HistoryComputerID, the pair that serves as the row
    ''' key throughout this class. RewardPointSummary is not touched here, so a caller that deletes
    ''' a row must adjust the member's total or rebuild it with ClearAndReCalculatePointSummary.
    ''' </summary>
    Public Shared Function DeleteRewardPointHistory(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal histID As String, ByVal historyComID As Integer) As Integer
        Dim sqlStr As String
        sqlStr = "Delete From RewardPointHistory Where HistoryID = '" & ReplaceSuitableStringForSQL(histID) & "' AND HistoryComputerID = " & CStr(historyComID)
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

    ''' <summary>
    ''' Writes one calculation-detail row per call, storing calculatePrice, perPoint, pointBaseOn,
    ''' priceForCalculatePoint, isRoundingUp and calculatePoint exactly as passed. Nothing here
    ''' computes or checks them, so calculatePoint must already be the final figure. Decimals pass
    ''' through CStr unquoted, like the history tuple.
    ''' </summary>
    Public Shared Function InsertRewardPointCalculateDetailIntoDatabase(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal dtCalculatePointField As DataTable, ByVal transID As Integer, ByVal comID As Integer, ByVal rewardSettingID As Integer, _
            ByVal levelID As Integer, ByVal calculatePrice As Decimal, _
            ByVal perPoint As Decimal, ByVal pointBaseOn As Integer, ByVal priceForCalculatePoint As Decimal, _
            ByVal isRoundingUp As Integer, ByVal calculatePoint As Decimal, ByVal specialSettingID As Integer, _
             ByVal memberBirthDay As String) As Integer
        Dim sqlStr As String

        ' SpecialSettingID and ForMemberBirthDay are written only when the table has
        ' SpecialSettingID. memberBirthDay goes in verbatim and must be a SQL literal or NULL.
        Dim forNVLStr As String = ""
        Dim forNVLStrValue As String = ""
        If pRoMiSeUtil.pRoMiSeUtil.HasFieldInDataTable(dtCalculatePointField, "SpecialSettingID") = True Then
            forNVLStr = forNVLStr & ", SpecialSettingID, ForMemberBirthDay "
            forNVLStrValue = forNVLStrValue & ", " & CStr(specialSettingID) & ", " & memberBirthDay & " "
        End If

        ' forNVLStr and forNVLStrValue are either both empty or both filled, which keeps the
        ' column count and the value count of this INSERT equal whichever table layout is in use.
        sqlStr = "Insert INTO RewardPointCalculatePointDetail(TransactionID, ComputerID, RewardSettingID, " & _
                    "LevelID, CalculatePrice, PerPoint, PointBaseOn, PriceForCalculatePoint, IsPointRoundingUp, " & _
                    "CalculatePoint" & forNVLStr & ") VALUES(" & CStr(transID) & ", " & CStr(comID) & ", " & _
                    "" & CStr(rewardSettingID) & ", " & _
                    "" & CStr(levelID) & ", " & _
                    "" & CStr(calculatePrice) & ", " & _
                    "" & CStr(perPoint) & ", " & _
                    "" & CStr(pointBaseOn) & ", " & _
                    "" & CStr(priceForCalculatePoint) & ", " & _
                    "" & CStr(isRoundingUp) & ", " & _
                    "" & CStr(calculatePoint) & forNVLStrValue & ") "
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

    End Function


    ''' <summary>
    ''' Only CreateNewGUID decides the result; the connection, transaction and comID arguments do
    ''' not affect it.
    ''' </summary>
    Public Shared Function GetNewPointHistoryID(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, ByVal comID As Integer) As String
        Dim guidStr As String = POSDBSQLFront.POSUtilSQL.CreateNewGUID()
        Return guidStr
    End Function

    ' Insert Reward Point Total Summary for each member ----------------------------------------
    Public Shared Function InsertOrUpdateRewardPointSummary(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
                            ByVal rewardPoint As Decimal, ByVal memberID As Integer, _
                            ByVal updateDate As String, ByVal isSetData As Boolean) As Integer
        Dim sqlStr As String
        ' With no summary row, a new row is inserted with rewardPoint whatever isSetData says.
        ' Otherwise isSetData False adds the value and True replaces it: a total of 120 with
        ' rewardPoint 30 becomes 150 or 30.
        sqlStr = "Select * From RewardPointSummary Where MemberID = " & CStr(memberID)
        Dim dt As DataTable, i As Integer
        ' The lookup runs on objTrans, so a summary row written earlier in the same transaction is
        ' seen before the choice between INSERT and UPDATE is made.
        dt = dbUtil.List(sqlStr, objCnn, objTrans)

        If dt.Rows.Count = 0 Then
            ' A negative rewardPoint is stored as is, so a first summary row can start below zero.
            ' updateDate is inserted verbatim and must be an SQL literal.
            sqlStr = "Insert INTO RewardPointSummary(MemberID, TotalPoint, UpdateDate) VALUES(" & CStr(memberID) & ", " & CStr(rewardPoint) & ", " & updateDate & ")"
        Else
            If isSetData = False Then
                ' The addition happens in SQL, as TotalPoint plus the value, so it adds to the
                ' row's value at the moment the UPDATE runs rather than to the value read above.
                ' Example: a stored 120 with rewardPoint -20 becomes 100.
                sqlStr = " Update RewardPointSummary Set TotalPoint = TotalPoint + " & CStr(rewardPoint) & ", UpdateDate = " & updateDate & _
            " Where MemberID = " & CStr(memberID)
            Else
                sqlStr = " Update RewardPointSummary Set TotalPoint = " & CStr(rewardPoint) & ", UpdateDate = " & updateDate & _
            " Where MemberID = " & CStr(memberID)
            End If
        End If
        ' The result is sqlExecute's for whichever statement was chosen. The UPDATE filters on
        ' MemberID alone, so every summary row carrying that member is changed.
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

    ''' <summary>
    ''' Returns every column of the member's summary rows, or an empty table when there is none, and
    ''' runs without a transaction. Unlike MemberTotalRewardPoint, it leaves a missing row or a NULL
    ''' total for the caller to handle.
    ''' </summary>
    Public Shared Function GetMemberTotalRewardPoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal memberID As Integer) As DataTable
        Dim sqlStr As String
        sqlStr = "Select * From RewardPointSummary Where MemberID = " & CStr(memberID)
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function MemberTotalRewardPoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal memberID As Integer) As Decimal
        Dim sqlStr As String
        sqlStr = "Select TotalPoint From RewardPointSummary Where MemberID = " & CStr(memberID)
        Dim dt As DataTable
        dt = dbUtil.List(sqlStr, objCnn)
        ' A missing row and a NULL total both return 0, so a member without a summary cannot be
        ' told apart from one at zero.
        If dt.Rows.Count = 0 Then
            Return 0
        End If
        If IsDBNull(dt.Rows(0).Item("TotalPoint")) = True Then
            Return 0
        Else
            ' With several summary rows for one member, only the first row returned is used.
            Return CDec(dt.Rows(0).Item("TotalPoint"))
        End If
    End Function

    ''' <summary>
    ''' Same as the overload above, but reads inside objTrans, so rows written earlier in that
    ''' transaction are seen.
    ''' </summary>
    Public Shared Function MemberTotalRewardPoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, ByVal memberID As Integer) As Decimal
        Dim sqlStr As String
        sqlStr = "Select TotalPoint From RewardPointSummary Where MemberID = " & CStr(memberID)
        Dim dt As DataTable
        dt = dbUtil.List(sqlStr, objCnn, objTrans)
        If dt.Rows.Count = 0 Then
            Return 0
        End If
        If IsDBNull(dt.Rows(0).Item("TotalPoint")) = True Then
            Return 0
        Else
            Return CDec(dt.Rows(0).Item("TotalPoint"))
        End If
    End Function

    ' this function use for void reward point in that trans  ------------------------------------------
    Public Shared Function TransactionRewardPoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal comID As Integer, ByVal groupOfPointType As String, _
        ByVal forOffLineMember As Boolean) As DataTable
        Dim sqlStr As String
        ' The online query inner-joins RewardPointSummary, so history of members without a summary
        ' row is left out. The offline query returns a constant OnlineStatus of 0 so both queries
        ' give the same columns.
        If forOffLineMember = False Then
            ' groupOfPointType is pasted into IN (...) as is. It must be a non-empty,
            ' comma-separated list of numbers, such as one built from CStr of PointType values; an
            ' empty list would give "IN ()", which MySQL rejects.
            sqlStr = "Select rh.*, rp.OnlineStatus From RewardPointHistory rh, RewardPointSummary rp " & _
                     "Where rh.TransactionID = " & CStr(transID) & " AND rh.ComputerID = " & CStr(comID) & " AND " & _
                     " rh.PointType IN (" & groupOfPointType & ") AND rh.MemberID = rp.MemberID "
        Else
            sqlStr = "Select rh.*, 0 as OnlineStatus From RewardPointHistory rh " & _
                    "Where rh.TransactionID = " & CStr(transID) & " AND rh.ComputerID = " & CStr(comID) & " AND " & _
                    " rh.PointType IN (" & groupOfPointType & ") "
        End If
        Return dbUtil.List(sqlStr, objCnn)
    End Function

#End Region
#Region "Function for Reward Point Setting"

    ''' <summary>
    ''' Lists every active, undeleted setting valid on saleDate, across all shops and all
    ''' PointBaseOn values. Unlike the overload below, it applies no shop or product filter, and it
    ''' reads on objTrans.
    ''' </summary>
    Public Shared Function GetPointSettingValue(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal saleDate As String) As DataTable
        Dim sqlStr As String
        ' A setting applies when saleDate lies between StartPointTime and EndPointTime, both
        ' inclusive. A NULL end leaves it open.
        sqlStr = "Select * From RewardPointSetting " & _
                "Where Activated = 1 AND StartPointTime <= " & saleDate & " AND " & _
                " ((EndPointTime IS NULL) OR (EndPointTime >= " & saleDate & ")) AND Deleted = 0 "
        Return dbUtil.List(sqlStr, objCnn, objTrans)
    End Function

    ''' <summary>
    ''' Loads, for one sale at one shop, the reward settings that apply, plus their related rule
    ''' tables through the ByRef parameters, all on objTrans. The return value is the settings list.
    ''' The rule tables are filled by the settings' IDs, so the caller can look rules up by
    ''' RewardSettingID without running further queries.
    ''' </summary>
    Public Shared Function GetPointSettingValue(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal saleDate As String, ByVal shopID As Integer, _
            ByVal groupOfProductID As String, _
            ByRef dtPointLevel As DataTable, _
            ByRef dtPointMemberGroupSetting As DataTable, _
            ByRef dtPointPaymentSetting As DataTable, _
            ByRef dtPointSpecialDaySetting As DataTable, _
            ByRef dtPointPaymentNotIncludeProduct As DataTable) As DataTable
        ' Product and quantity settings give one row per matching product; payment settings give
        ' one row with ProductID 0. AlreadyProcess is a 0 column the caller can mark.
        ' groupOfProductID must not be empty, since "IN ()" is a MySQL syntax error.
        Dim sqlStr As String = "Select r.*, rp.ProductID, 0 as AlreadyProcess From RewardPointSetting r, RewardPointProductSetting rp, RewardPointShopLink rl " & _
                "Where r.Activated = 1 AND r.StartPointTime <= " & saleDate & " AND " & _
                " ((r.EndPointTime IS NULL) OR (r.EndPointTime >= " & saleDate & ")) AND r.Deleted = 0 AND " & _
                " rp.RewardSettingID = r.RewardSettingID AND rp.ProductID IN (" & groupOfProductID & ") AND " & _
                " rl.ShopID = " & CStr(shopID) & " AND r.RewardSettingID = rl.RewardSettingID AND r.PointBaseOn IN (" & _
                CStr(RewardPointBaseOn.Product) & ", " & CStr(RewardPointBaseOn.Quantity) & "" & _
                ") " & _
                " UNION Select r.*, 0 as ProductID, 0 as AlreadyProcess From RewardPointSetting r, RewardPointShopLink rl " & _
                "Where r.Activated = 1 AND r.StartPointTime <= " & saleDate & " AND " & _
                " ((r.EndPointTime IS NULL) OR (r.EndPointTime >= " & saleDate & ")) AND r.Deleted = 0 AND " & _
                " rl.ShopID = " & CStr(shopID) & " AND r.RewardSettingID = rl.RewardSettingID AND r.PointBaseOn = " & _
                CStr(RewardPointBaseOn.Payment) & " Order by PointBaseOn, RewardSettingID "
        Dim dt As DataTable, i As Integer
        ' A plain UNION, not UNION ALL, drops exact duplicate rows across both branches. Extra
        ' shop links for the same setting and product therefore do not multiply the rows; each
        ' setting and product pair appears once.
        dt = dbUtil.List(sqlStr, objCnn, objTrans)
        Dim groupOfRewardSettingID As String = "", groupOfRewardSettingIDForPayment As String = ""
        For i = 0 To dt.Rows.Count - 1
            ' A setting matched through several products appears several times, so this list can
            ' repeat IDs; IN accepts the duplicates.
            groupOfRewardSettingID = groupOfRewardSettingID & dt.Rows(i).Item("RewardSettingID") & ", "
            ' Payment settings are also collected into a separate list, because only they get
            ' their product rows loaded at the end of this function.
            If dt.Rows(i).Item("PointBaseOn") = RewardPointBaseOn.Payment Then
                groupOfRewardSettingIDForPayment = groupOfRewardSettingIDForPayment & dt.Rows(i).Item("RewardSettingID") & ", "
            End If
        Next
        '==================================================================
        If groupOfRewardSettingID = "" Then
            ' No setting matched. The four rule tables assigned here become new empty tables
            ' rather than holding earlier contents, and the empty settings table is returned.
            dtPointLevel = New DataTable
            dtPointMemberGroupSetting = New DataTable
            dtPointPaymentSetting = New DataTable
            dtPointSpecialDaySetting = New DataTable
            Return dt
        End If
        ' Cuts the trailing ", ", so "12, 15, " becomes "12, 15".
        groupOfRewardSettingID = Mid(groupOfRewardSettingID, 1, Len(groupOfRewardSettingID) - 2)

        sqlStr = "Select * From RewardPointMemberGroupSetting " & _
                    " Where RewardSettingID IN (" & groupOfRewardSettingID & ") "
        ' A failure of any of these three queries gives an empty table, so point calculation goes
        ' on without that kind of rule.
        Try
            dtPointMemberGroupSetting = dbUtil.List(sqlStr, objCnn, objTrans)
        Catch ex As Exception
            dtPointMemberGroupSetting = New DataTable
        End Try

        sqlStr = "Select * From RewardPointPaymentSetting " & _
                    " Where RewardSettingID IN (" & groupOfRewardSettingID & ") "
        Try
            dtPointPaymentSetting = dbUtil.List(sqlStr, objCnn, objTrans)
        Catch ex As Exception
            dtPointPaymentSetting = New DataTable
        End Try

        sqlStr = "Select * From RewardPointSpecialDaySetting " & _
                    " Where RewardSettingID IN (" & groupOfRewardSettingID & ") "
        Try
            dtPointSpecialDaySetting = dbUtil.List(sqlStr, objCnn, objTrans)
        Catch ex As Exception
            dtPointSpecialDaySetting = New DataTable
        End Try

        If groupOfRewardSettingID <> "" Then
            ' Levels come ordered by setting and then by LevelID from highest to lowest, so a
            ' caller scanning one setting's rows meets its highest level first. Unlike the three
            ' queries above, a failure here is not caught and reaches the caller.
            sqlStr = "Select * From RewardPointSettingPriceLevel " & _
                        "Where RewardSettingID IN (" & groupOfRewardSettingID & ") " & _
                        "Order By RewardSettingID, LevelID DESC "
            dtPointLevel = dbUtil.List(sqlStr, objCnn, objTrans)
        Else
            dtPointLevel = New DataTable
        End If

        ' Product rows are loaded only for settings based on Payment.
        If groupOfRewardSettingIDForPayment <> "" Then
            ' Trims the trailing ", " of the payment-only list in the same way, so "20, 22, "
            ' becomes "20, 22".
            groupOfRewardSettingIDForPayment = Mid(groupOfRewardSettingIDForPayment, 1, Len(groupOfRewardSettingIDForPayment) - 2)
            sqlStr = "Select * From RewardPointProductSetting " & _
                        "Where RewardSettingID IN (" & groupOfRewardSettingIDForPayment & ") "
            ' Loads every product row of the Payment settings with no product filter, unlike the
            ' first query, which keeps only products in groupOfProductID.
            dtPointPaymentNotIncludeProduct = dbUtil.List(sqlStr, objCnn, objTrans)
        Else
            dtPointPaymentNotIncludeProduct = New DataTable
        End If

        Return dt
    End Function

    '======================================================================================================================
    Public Shared Function GetPointSettingValueWhenActivateMember(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal saleDate As String, ByVal shopID As Integer, ByVal memberID As Integer) As DataTable
        ' function for get dt Reward Setting
        Dim sqlStr As String = "Select r.*, 0 as AlreadyProcess From RewardPointSetting r, RewardPointShopLink rl " & _
                "Where r.Activated = 1 AND r.StartPointTime <= " & saleDate & " AND " & _
                " ((r.EndPointTime IS NULL) OR (r.EndPointTime >= " & saleDate & ")) AND r.Deleted = 0 AND " & _
                " rl.ShopID = " & CStr(shopID) & " AND r.RewardSettingID = rl.RewardSettingID AND r.PointBaseOn = " & _
                CStr(RewardPointBaseOn.FirstActivate) & "  Order by PointBaseOn, RewardSettingID "
        Dim dt As DataTable, i As Integer
        ' Runs without a transaction. Only settings whose PointBaseOn is FirstActivate, linked to
        ' this shop and valid on saleDate, are read, each with an AlreadyProcess column of 0.
        dt = dbUtil.List(sqlStr, objCnn)
        ' If the shop has no first-activation setting for this date, the empty table is returned
        ' at once.
        If dt.Rows.Count = 0 Then
            Return dt
        End If
        ' get DataTable for list  reward point Setting
        Dim groupOfRewardSettingID As String = ""
        For i = 0 To dt.Rows.Count - 1
            groupOfRewardSettingID = groupOfRewardSettingID & dt.Rows(i).Item("RewardSettingID") & ", "
        Next

        If groupOfRewardSettingID <> "" Then
            ' Example: settings 7 and 9 give "7, 9, ", which the trim turns into "7, 9".
            groupOfRewardSettingID = Mid(groupOfRewardSettingID, 1, Len(groupOfRewardSettingID) - 2)
        End If
        ' get member group setting of these reward settings
        sqlStr = "Select RewardSettingID, MemberGroupID From RewardPointMemberGroupSetting " & _
                    " Where RewardSettingID IN (" & groupOfRewardSettingID & ")"
        Dim dtActivate As DataTable
        Try
            ' The query text is logged before it runs, and the exception text is logged on
            ' failure. A failure leaves dtActivate empty, so the member-group filter below is
            ' skipped and every setting is kept.
            clsUtilData.WriteDataToLogFile("GetRewardPointMemberGroupSetting", sqlStr)
            dtActivate = dbUtil.List(sqlStr, objCnn)
        Catch ex As Exception
            clsUtilData.WriteDataToLogFile("GetRewardPointMemberGroupSetting : Error ", ex.ToString)
            dtActivate = New DataTable
        End Try
        ' if setting member group will select member group id
        If dtActivate.Rows.Count <> 0 Then
            'select member ID from table member to get member group
            sqlStr = "Select MemberID, MemberGroupID From Members Where MemberID = " & memberID


            ' This query builds its SQL from memberID directly, without CStr; VB converts the
            ' Integer for the concatenation, which gives the same digits.
            clsUtilData.WriteDataToLogFile("GetMemberGroup", sqlStr)
            Dim dtMemberID As DataTable
            dtMemberID = dbUtil.List(sqlStr, objCnn)
            Dim memberGroup As Integer
            If dtMemberID.Rows.Count = 0 Then
                ' A missing member row gives group -1. Only a setting row with MemberGroupID -1
                ' would match it.
                memberGroup = -1
            Else
                memberGroup = dtMemberID.Rows(0).Item("MemberGroupID")
            End If
            sqlStr = "MemberGroupID = " & memberGroup _
                        & ", MemberID = " & memberID
            clsUtilData.WriteDataToLogFile("GetMemberGroup", sqlStr)
            Dim dtActivateRow() As DataRow
            ' delete record in dt that not match member group
            For i = 0 To dt.Rows.Count - 1
                ' VB evaluates the For upper bound only once, so after a RemoveAt the index can
                ' reach the new Count. This exit stops the loop there. Example: with three rows,
                ' removing row 1 steps i back to 0 and on to 1; at i = 2 Count is 2 and the loop
                ' ends.
                If i = dt.Rows.Count Then Exit For
                ' A setting with no member-group rows at all is open to every member and stays in
                ' dt. A setting that has such rows stays only when one of them names this member's
                ' group.
                dtActivateRow = dtActivate.Select("RewardSettingID = " & dt.Rows(i).Item("RewardSettingID"))
                If dtActivateRow.Length = 0 Then

                Else
                    ' Example: a setting 7 limited to groups 2 and 3 stays for a member of group 3
                    ' and is removed for a member of group 4.
                    dtActivateRow = dtActivate.Select("RewardSettingID = " & dt.Rows(i).Item("RewardSettingID") & " AND MemberGroupID = " & memberGroup)
                    If dtActivateRow.Length = 0 Then
                        dt.Rows.RemoveAt(i)
                        ' Steps back so the row that moved into position i after RemoveAt is
                        ' checked as well.
                        i = i - 1
                    End If
                End If
            Next
        End If

        ' Logging only: records which settings were kept.
        sqlStr = "PointSetting = "
        For i = 0 To dt.Rows.Count - 1
            sqlStr = sqlStr & dt.Rows(i).Item("RewardSettingID") & ", "
        Next
        clsUtilData.WriteDataToLogFile("GetMemberGroup", sqlStr)
        ' The returned table keeps the columns of the first query, including AlreadyProcess 0,
        ' minus any rows removed by the member-group filter.
        Return dt
    End Function

    'Group Of function for point summary function that use when you close transaction or void.
    Public Shared Function GetPointSummaryByPointType(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal pointDate As String) As DataTable
        ' pointDate is inserted verbatim, so it must be a quoted SQL date. The query runs without
        ' a transaction and gives one row per point type that has history for that shop and day.
        Dim sqlStr As String
        ' Totals per point type for one shop on one PointDate.
        sqlStr = "Select PointType, Sum(TotalPoint) as TotalPoint From RewardPointHistory " & _
                                    "Where ShopID = " & CStr(shopID) & " AND PointDate = " & pointDate & _
                                    " Group By PointType "

        Return dbUtil.List(sqlStr, objCnn)
    End Function

    ''' <summary>
    ''' Reads the member's full row on objTrans, so a change made to that row earlier in the same
    ''' transaction is seen.
    ''' </summary>
    Public Shared Function GetMemberDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
        ByVal memberID As Integer) As DataTable
        Dim sqlStr As String
        sqlStr = "Select * From Members Where MemberID = " & CStr(memberID)
        Return dbUtil.List(sqlStr, objCnn, objTrans)
    End Function

    ' for reward point void 
    Public Shared Function GetRewardPointHistory(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal comID As Integer, _
                ByVal groupOfPointType As String) As DataTable
        Dim sqlStr As String
        sqlStr = "Select * From RewardPointHistory " & _
                    "Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(comID) & _
                    " AND  PointType IN (" & groupOfPointType & ") "
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    ''' <summary>
    ''' Same query as the overload above, but run on objTrans, so history rows written earlier in
    ''' that transaction are included. groupOfPointType must be a non-empty list of numbers for the
    ''' IN clause.
    ''' </summary>
    Public Shared Function GetRewardPointHistory(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal transID As Integer, ByVal comID As Integer, _
                ByVal groupOfPointType As String) As DataTable
        Dim sqlStr As String
        sqlStr = "Select * From RewardPointHistory " & _
                "Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(comID) & _
                " AND  PointType IN (" & groupOfPointType & ") "
        Return dbUtil.List(sqlStr, objCnn, objTrans)
    End Function

    '======================================================================================================================
    Public Shared Function GetPerviousPointSummayFromHistory(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal memberID As Integer, ByVal upToPointDate As String) As Decimal
        Dim sqlStr As String
        ' Sums all history up to and including upToPointDate. No rows or a NULL sum give 0.
        sqlStr = "Select Sum(TotalPoint) as TotalPoint From RewardPointHistory Where MemberID = " & CStr(memberID) & _
                    " AND PointDate <= " & upToPointDate
        Dim dt As DataTable
        ' The total covers every point type, Transfer rows included. After an archive, the carried
        ' Transfer row therefore stands in for the history that was moved out.
        dt = dbUtil.List(sqlStr, objCnn, objTrans)
        If dt.Rows.Count = 0 Then
            Return 0
        End If
        If IsDBNull(dt.Rows(0).Item("TotalPoint")) = False Then
            Return CDec(dt.Rows(0).Item("TotalPoint"))
        End If
        Return 0
    End Function


#End Region

#Region "Function for Calculate Point By Order Transaction"

    ''' <summary>
    ''' Builds the bill list for recalculating points over a date range, using two scratch tables
    ''' whose names end in comID, so each computer works in its own pair. Returns the bills with
    ''' their document header, paid total and shop-level names, and hands back the matching order
    ''' lines through dtOrderDetail. Every statement runs straight on objCnn, with no transaction.
    ''' </summary>
    Public Shared Function GetTransactionForRecalculatePoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer, _
            ByVal startDate As String, ByVal endDate As String, ByVal fSystemType As Integer, _
            ByVal comID As Integer, ByRef dtOrderDetail As DataTable) As DataTable
        Dim sqlStr As String
        ' Also Get Transaction with Void Date in that Period -------------

        sqlStr = "Drop Table If Exists ReCalRewardTransaction" & comID & "; "
        ' Dropping and then creating the table gives an empty table even when an earlier run
        ' stopped before its final drops.
        dbUtil.sqlExecute(sqlStr, objCnn)

        sqlStr = "Create Table If Not Exists ReCalRewardTransaction" & comID & " (TransactionID int, ComputerID int, SaleDate date, " & _
                " ShopID int, MemberID int, DocType int, ReceiptYear int, ReceiptMonth int, ReceiptID int, CloseComputerID int, " & _
                " VoidStaffID int, TransactionStatusID int); "
        dbUtil.sqlExecute(sqlStr, objCnn)

        Dim groupOfTransStatus As String = CStr(TransactionStatusType.Close) & ", " & CStr(5) & ", " & CStr(8)
        ' The first pass takes Close bills and bills with status 5 or 8, dated by SaleDate and
        ' limited to bills with a member. It stores them all as Close with VoidStaffID 0. A bill
        ' with status 5 or 8 whose sale and void both fall in the range therefore appears twice:
        ' once here and once from the void-dated pass below.
        sqlStr = "Insert INTO ReCalRewardTransaction" & comID & "(TransactionID, ComputerID, SaleDate, ShopID, " & _
                    "MemberID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, CloseComputerID, VoidStaffID, TransactionStatusID) " & _
                    "Select TransactionID, ComputerID, SaleDate, ShopID, MemberDiscountID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, " & _
                    " CloseComputerID, 0, " & CStr(TransactionStatusType.Close) & _
                    " From OrderTransaction ot Where ot.TransactionStatusID IN (" & groupOfTransStatus & ") AND " & _
                    "ot.MemberDiscountID <> 0 AND " & _
                    " ot.SaleDate >= " & startDate & " AND ot.SaleDate <= " & endDate
        ' A shopID of 0 or less means every shop. startDate and endDate are SQL date literals, and
        ' both ends of the range are inclusive.
        If shopID > 0 Then
            sqlStr = sqlStr & " AND ot.ShopID = " & CStr(shopID)
        End If
        dbUtil.sqlExecute(sqlStr, objCnn)

        groupOfTransStatus = CStr(5) & ", " & CStr(8)

        ' The second pass dates bills with status 5 or 8 by the day of VoidTime, and keeps their
        ' real status and void staff.
        sqlStr = "Insert INTO ReCalRewardTransaction" & comID & "(TransactionID, ComputerID, SaleDate, ShopID, " & _
                    "MemberID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, CloseComputerID, VoidStaffID, TransactionStatusID) " & _
                    "Select TransactionID, ComputerID, Date(VoidTime), ShopID, MemberDiscountID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, " & _
                    " CloseComputerID, VoidStaffID, TransactionStatusID From OrderTransaction ot Where ot.TransactionStatusID IN (" & groupOfTransStatus & ") AND " & _
                    "ot.MemberDiscountID <> 0 AND " & _
                    " Date(ot.VoidTime) >= " & startDate & " AND Date(ot.VoidTime) <= " & endDate
        ' Same shop filter as the first pass. The range test is on the day part of VoidTime, so a
        ' void at any time of the end date is included.
        If shopID > 0 Then
            sqlStr = sqlStr & " AND ot.ShopID = " & CStr(shopID)
        End If
        dbUtil.sqlExecute(sqlStr, objCnn)

        sqlStr = "Drop Table If Exists ReCalRewardPayData" & comID & "; "
        dbUtil.sqlExecute(sqlStr, objCnn)

        sqlStr = "Create Table If Not Exists ReCalRewardPayData" & comID & " (TransactionID int, ComputerID int, TransactionStatusID int, PayPrice decimal(18,4)); "
        dbUtil.sqlExecute(sqlStr, objCnn)

        ' Only rows carried as Close get a payment total. The final query joins this table, so it
        ' returns those rows only.
        sqlStr = "Insert INTO ReCalRewardPayData" & comID & "(TransactionID, ComputerID, TransactionStatusID, PayPrice) " & _
                    "Select ot.TransactionID, ot.ComputerID, ot.TransactionStatusID, Sum(pd.Amount) From ReCalRewardTransaction" & comID & " ot, PayDetail pd " & _
                    "Where ot.TransactionID = pd.TransactionID AND ot.ComputerID = pd.ComputerID AND ot.TransactionStatusID = " & CStr(TransactionStatusType.Close) & " " & _
                    "Group By ot.TransactionID, ot.ComputerID, ot.TransactionStatusID "
        ' Sums every PayDetail amount per bill, all pay types together. A bill with no PayDetail
        ' row gets no row here, so it is missing from the final bill list while its order lines
        ' can still appear in dtOrderDetail.
        dbUtil.sqlExecute(sqlStr, objCnn)

        sqlStr = "Select ot.TransactionStatusID, od.*, odd.TotalPrice, odd.SalePrice From ReCalRewardTransaction" & comID & " ot, OrderDetail od, OrderDiscountDetail odd " & _
                    "Where od.TransactionID = ot.TransactionID AND od.ComputerID = ot.ComputerID AND " & _
                    " od.TransactionID = odd.TransactionID AND od.ComputerID = odd.ComputerID AND " & _
                    " od.OrderDetailID = odd.OrderDetailID AND ot.TransactionStatusID = " & CStr(TransactionStatusType.Close)
        ' Order lines are read only for rows carried as Close.
        dtOrderDetail = dbUtil.List(sqlStr, objCnn)

        ' The inner joins on DocumentType and ProductLevel also drop bills whose DocType or ShopID
        ' has no match. ShopID is matched against ProductLevelID, and only document headers with
        ' ShopID 0 and LangID 1 are used.
        sqlStr = "Select ot.*, dt.DocumentTypeHeader, pd.PayPrice, pl.ProductLevelCode, pl.ProductLevelName " & _
                    "From ReCalRewardTransaction" & comID & " ot, DocumentType dt, ReCalRewardPayData" & comID & " pd, ProductLevel pl " & _
                    "Where ot.TransactionID = pd.TransactionID AND ot.ComputerID = pd.ComputerID " & _
                    "AND dt.ShopID = 0 AND dt.LangID = 1 AND " & _
                    " ot.DocType = dt.DocumentTypeID AND ot.ShopID = pl.ProductLevelID "
        ' FrontSystemType 0 reads the document type of computer 0. Any other value reads it for
        ' the computer that closed the bill.
        If fSystemType = 0 Then
            sqlStr = sqlStr & " AND dt.ComputerID = 0 "
        Else
            sqlStr = sqlStr & " AND dt.ComputerID = ot.CloseComputerID "
        End If
        ' Sorting by member and then date keeps each member's bills together in date order.
        sqlStr = sqlStr & " Order By ot.MemberID, ot.SaleDate, ot.ShopID, ot.ReceiptID, ot.TransactionStatusID "
        Dim dtOrderTrans As DataTable
        dtOrderTrans = dbUtil.List(sqlStr, objCnn)

        ' Both scratch tables are dropped once the two result tables have been read into memory.
        sqlStr = "Drop Table If Exists ReCalRewardTransaction" & comID & "; "
        dbUtil.sqlExecute(sqlStr, objCnn)

        sqlStr = "Drop Table If Exists ReCalRewardPayData" & comID & "; "
        dbUtil.sqlExecute(sqlStr, objCnn)

        Return dtOrderTrans
    End Function

    Public Shared Function GetFrontSystemType(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection) As Integer
        Dim sqlStr As String
        sqlStr = "Select FrontSystemType From Property "
        Dim dt As DataTable
        dt = dbUtil.List(sqlStr, objCnn)
        ' Only the first Property row is read; an empty table gives 0.
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Item("FrontSystemType")
    End Function

    Public Shared Function GetBrandID(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection) As Integer
        Dim sqlStr As String
        sqlStr = "Select BrandID From Property "
        ' Any failure reading BrandID gives 0, as does an empty Property table.
        Try
            Dim dt As DataTable
            dt = dbUtil.List(sqlStr, objCnn)
            If dt.Rows.Count = 0 Then Return 0
            Return dt.Rows(0).Item("BrandID")
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Shared Function GetOrderDetailForCalcualteRewardPoint(ByVal dbUtil As CDBUtil, _
            ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, ByVal transID As Integer, _
            ByVal comID As Integer, ByVal groupOfProductID As String, ByVal isFrontTable As Boolean) As DataTable
        ' Order statuses Ready and Sold are joined into one IN list, for example "1, 2" if those
        ' were their values, and used in both branches below.
        Dim orderStatus As String = CStr(OrderStatusType.Ready) & ", " & CStr(OrderStatusType.Sold)

        Dim sqlStr As String
        If isFrontTable = True Then

            ' This branch reads the open bill's tables and renames FoodTotalPrice and
            ' CalculatePrice to TotalPrice and SalePrice, so both branches return the same
            ' columns. In both, only Ready and Sold lines count, and groupOfProductID must not be
            ' empty.
            sqlStr = "Select od.*, odp.FoodTotalPrice as TotalPrice, odp.CalculatePrice as SalePrice " & _
            "From OrderDetailFront od, OrderDetailPriceCalculateTemp odp " & _
            "Where od.TransactionID = " & CStr(transID) & " AND " & _
            "od.ComputerID = " & CStr(comID) & " AND " & _
           " od.TransactionID = odp.TransactionID AND od.ComputerID = odp.ComputerID AND " & _
            " od.OrderDetailID = odp.OrderID AND " & _
            "od.ProductID IN (" & groupOfProductID & ") AND od.OrderStatusID IN (" & orderStatus & ") "
        Else
            ' The posted-bill branch takes TotalPrice and SalePrice straight from
            ' OrderDiscountDetail. An order line without a discount-detail row is left out by the
            ' inner join, in the same way the front branch needs an OrderDetailPriceCalculateTemp
            ' row.
            sqlStr = "Select od.*, odd.TotalPrice, odd.SalePrice " & _
                     "From OrderDetail od, OrderDiscountDetail odd " & _
                     "Where od.TransactionID = " & CStr(transID) & " AND " & _
                     "od.ComputerID = " & CStr(comID) & " AND " & _
                     " od.TransactionID = odd.TransactionID AND od.ComputerID = odd.ComputerID AND " & _
                     " od.OrderDetailID = odd.OrderDetailID AND " & _
                     "od.ProductID IN (" & groupOfProductID & ") AND od.OrderStatusID IN (" & orderStatus & ") "
        End If

        Return dbUtil.List(sqlStr, objCnn, objTrans)
    End Function

    Public Shared Function GetOrderDetailForCalcualteRewardPointByAmount(ByVal dbUtil As CDBUtil, _
        ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, ByVal transID As Integer, _
        ByVal comID As Integer, ByVal isFrontTable As Boolean) As DataTable
        Dim sqlStr As String
        Dim tableName As String
        If isFrontTable = True Then
            tableName = "OrderDetailFront"
        Else
            tableName = "OrderDetail"
        End If
        ' Returns every line of the bill, whatever its status and without prices; only the listed
        ' columns come back. Any filtering by status or product set is left to the caller.
        sqlStr = "Select od.OrderDetailID, od.ProductID, od.OrderStatusID, od.ProductSetType, " & _
                     "od.Amount From " & tableName & " od " & _
                     "Where od.TransactionID = " & CStr(transID) & " AND " & _
                     "od.ComputerID = " & CStr(comID)
        Return dbUtil.List(sqlStr, objCnn, objTrans)
    End Function

    Public Shared Function GetPayDetailForCalcualteRewardPoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, ByVal transID As Integer, _
            ByVal comID As Integer, ByVal isFrontTable As Boolean) As DataTable

        Dim sqlStr As String
        Dim tableName As String

        ' isFrontTable picks the open-bill copy of the payment table or the posted one. Both are
        ' queried the same way and on objTrans.
        If isFrontTable = True Then
            tableName = "PayDetailFront"
        Else
            tableName = "PayDetail"
        End If

        ' One row per PayTypeID and SmartCardType pair.
        sqlStr = "Select PayTypeID, SmartCardType, Sum(Amount) as Amount From " & tableName & " " & _
                "Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(comID) & _
                " Group By PayTypeID, SmartCardType "
        Return dbUtil.List(sqlStr, objCnn, objTrans)

    End Function

    ''' <summary>
    ''' Adds up the amounts paid with the RedeemPayment pay type on one bill, reading the open-bill
    ''' or posted payment table on objTrans.
    ''' </summary>
    Public Shared Function GetTotalRedeemPayPriceForCalcualteRewardPoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, ByVal transID As Integer, _
            ByVal comID As Integer, ByVal isFrontTable As Boolean) As Decimal

        Dim sqlStr As String
        Dim tableName As String

        If isFrontTable = True Then
            tableName = "PayDetailFront"
        Else
            tableName = "PayDetail"
        End If

        ' With no redeem payment the sum is NULL and 0 is returned.
        sqlStr = "Select Sum(Amount) as TotalPayPrice From " & tableName & " " & _
                "Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(comID) & _
                " AND PayTypeID = " & CStr(PayType.RedeemPayment)
        Dim dt As DataTable
        dt = dbUtil.List(sqlStr, objCnn, objTrans)
        If dt.Rows.Count = 0 Then Return 0
        If IsDBNull(dt.Rows(0).Item("TotalPayPrice")) = True Then
            Return 0
        Else
            Return CDec(dt.Rows(0).Item("TotalPayPrice"))
        End If

    End Function

#End Region

#Region "Function for Redeem Point Setting"

    Public Shared Function GetRedeemPointSetting(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal saleDate As String, ByVal shopID As Integer, ByVal comID As Integer, _
            ByVal isListRedeemDiscount As Boolean, ByVal isListRedeemProduct As Boolean) As DataTable

        ' get Shop Link for open transaction
        'and Check Redeem Setting Quanlify
        Dim sqlStr As String
        ' whereCluse collects the redeem-type filters. Each flag set to True adds one bracketed
        ' condition, and when both are set the two conditions are joined by OR.
        Dim whereCluse As String = ""
        ' Discount redeems are listed only when their voucher type is a reusable coupon.
        If isListRedeemDiscount = True Then
            Dim couponVoucherID As String = ""
            Dim i As Integer

            ' Finds the distinct voucher types of discount redeems whose voucher is marked
            ' reusable. This query ignores the Activated, Deleted, date and shop filters; those
            ' are applied only to the final list.
            sqlStr = "Select Distinct vd.VoucherTypeID From RedeemPointSetting r, VoucherDetail vd " & _
                    "Where r.RedeemTypeID = " & CStr(RedeemPointType.Redeem_Discount) & " AND r.CouponVoucherTypeID = vd.VoucherTypeID AND " & _
                    " vd.ReuseCoupon = " & CStr(CouponVoucherType.ReuseCoupon)
            Dim dt As DataTable
            dt = dbUtil.List(sqlStr, objCnn)
            For i = 0 To dt.Rows.Count - 1
                couponVoucherID = couponVoucherID & dt.Rows(i).Item("VoucherTypeID") & ", "
            Next

            If couponVoucherID <> "" Then
                ' Example: voucher types 4 and 9 give "(4, 9)".
                couponVoucherID = "(" & Mid(couponVoucherID, 1, Len(couponVoucherID) - 2) & ")"
            Else
                ' "(-1)" keeps the IN list valid SQL when no voucher type qualifies.
                couponVoucherID = "(-1)"  ' for error  
            End If
            whereCluse = " (rs.RedeemTypeID = " & CStr(RedeemPointType.Redeem_Discount) & " AND rs.CouponVoucherTypeID IN " & couponVoucherID & ") "
        End If

        If isListRedeemProduct = True Then
            If whereCluse <> "" Then
                whereCluse = whereCluse & " OR "
            End If
            whereCluse = whereCluse & " (rs.RedeemTypeID = " & CStr(RedeemPointType.Redeem_Product) & ") "
        End If

        ' With both flags False no type filter is added, so every redeem type is listed.
        If whereCluse <> "" Then
            ' Wrapping the conditions in AND ( ... ) keeps the OR inside the brackets, giving "AND
            ' ((a) OR (b))", so neither branch escapes the date and shop conditions.
            whereCluse = " AND (" & whereCluse & ") "
        End If

        ' Rows come sorted by redeem type and then by name. saleDate is an SQL literal, and a NULL
        ' RedeemToDate leaves a setting open-ended.
        sqlStr = "Select rs.* From RedeemPointSetting rs, RedeemPointShopLink rl " & _
                "Where rs.Activated = 1 AND rs.RedeemFromDate <= " & saleDate & " AND " & _
                " ((rs.RedeemToDate IS NULL) OR (rs.RedeemToDate >= " & saleDate & ")) AND rs.Deleted = 0 AND " & _
                " rs.RedeemID = rl.RedeemID AND rl.ShopID = " & CStr(shopID) & whereCluse & "Order By rs.RedeemTypeID, rs.RedeemName "

        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function GetRedeemPointSettingForPayment(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
             ByVal saleDate As String, ByVal shopID As Integer) As DataTable

        Dim sqlStr As String
        ' Highest RedeemID first.
        sqlStr = "Select rp.* From RedeemPointSetting rp, RedeemPointShopLink rs " & _
                "Where rp.Activated = 1 AND rp.RedeemFromDate <= " & saleDate & " AND " & _
                " ((rp.RedeemToDate IS NULL) OR (rp.RedeemToDate >= " & saleDate & ")) AND rp.Deleted = 0 AND " & _
                " rp.RedeemTypeID = " & CStr(RedeemPointType.Redeem_Payment) & " AND " & _
                " rp.RedeemID = rs.RedeemID AND rs.ShopID = " & CStr(shopID) & " Order By RedeemID DESC "

        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function GetVoucherCouponDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal voucherTypeID As Integer) As DataTable
        Dim sqlStr As String
        sqlStr = "Select * From VoucherDetail Where VoucherTypeID = " & CStr(voucherTypeID)
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    '======================================================================================================================
    ' Function for load Back Point that create from Payment or Discount that use redeem point ----------
    Public Shared Function GetRewardPointHistoryFromRedeemPaymentOrDiscountForThisTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
                ByVal transID As Integer, ByVal comID As Integer) As DataTable

        Dim sqlStr As String
        ' History rows of the redeem bills that paid for or discounted this bill, limited to
        ' Redeem and VoidRedeem.
        sqlStr = "Select rh.*, ro.TransactionStatusID From RewardPointHistory rh, RedeemPointOrderTransaction ro " & _
                    "Where rh.TransactionID =  ro.TransactionID AND " & _
                    "rh.ComputerID = ro.ComputerID AND " & _
                    " ro.PayForTransactionID = " & CStr(transID) & " AND ro.PayForComputerID = " & CStr(comID) & " AND " & _
                    " rh.PointType IN (" & CStr(PointType.Redeem) & ", " & CStr(PointType.VoidRedeem) & ") "
        ' Runs on objTrans, so redeem bills and history rows written earlier in the same
        ' transaction are found.
        Return dbUtil.List(sqlStr, objCnn, objTrans)
    End Function

    Public Shared Function GetRewardPointHistoryFromRedeemPaymentOrDiscountForThisTransactionForVoid(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                ByVal payForTransID As Integer, ByVal payForTransComID As Integer, _
                ByVal forPayment As String, ByVal groupOfPointType As String) As DataTable
        Dim sqlStr As String
        ' Unlike the function above, this one takes the IsForPayment values and the point types
        ' from the caller as comma lists for IN, and it runs without a transaction. Rows come
        ' oldest HistoryDateTime first.
        sqlStr = "Select rh.*, r.TransactionStatusID From RedeemPointOrderTransaction r, RewardPointHistory rh Where " & _
                    "r.PayForTransactionID = " & CStr(payForTransID) & " AND r.PayForComputerID = " & CStr(payForTransComID) & " AND " & _
                    " IsForPayment IN (" & forPayment & ") AND r.TransactionID = rh.TransactionID AND r.ComputerID = rh.ComputerID AND " & _
                    " PointType IN (" & groupOfPointType & ") Order By rh.HistoryDateTime "
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    ' Update doc Back for Point History that create from Void Sale------------------------
    Public Shared Function UpdateReceiptNoInRewardPointHistory(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
    ByVal historyID As String, ByVal historyComID As Integer, ByVal receiptNo As String) As Integer
        Dim sqlStr As String
        ' Resetting AlreadyExportToHQ to 0 marks the changed row for export again. The row is
        ' found by its two-part key, so at most that one row changes.
        sqlStr = "Update RewardPointHistory Set ReceiptNumber = '" & ReplaceSuitableStringForSQL(receiptNo) & "', " & _
                "AlreadyExportToHQ = 0 Where HistoryID = '" & _
                ReplaceSuitableStringForSQL(historyID) & "'" & " AND HistoryComputerID = " & CStr(historyComID) & " "
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

    '===================================================================================================================================
    Public Shared Function InsertRedeemOrderDetail(ByVal dbUtil As CDBUtil, _
            ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal transID As Integer, ByVal comID As Integer, ByVal orderID As Integer, _
            ByVal redeemID As Integer, ByVal productID As Integer, _
            ByVal amount As Decimal, _
            ByVal isVoucherCoupon As Integer, ByVal voucherTypeID As Integer, _
            ByVal createVoucherNo As String, ByVal typeID As Integer, _
            ByVal voucherExpireDate As String, ByVal pointPerUnit As Decimal, _
            ByVal pointPerPaymentAmount As Decimal, ByVal payAmount As Decimal) As Integer
        ' voucherExpireDate goes in verbatim, so it must be a quoted SQL literal or NULL.
        ' createVoucherNo is quoted here and may be empty. Amount, PointPerUnit and PaymentAmount
        ' are stored as passed.
        Dim sqlStr As String
        ' TotalPoint is stored as Amount × PointPerUnit: 3 units at 150 points store 450.
        sqlStr = "Insert INTO RedeemPointOrderDetail(TransactionID, ComputerID, OrderDetailID, RedeemID, ProductID, Amount, " & _
                "IsCreateVoucherCoupon, VoucherTypeID, CreateVoucherNo, TypeID, VoucherExpireDate, PointPerUnit, " & _
                "PointPerPaymentAmount, TotalPoint, PaymentAmount) VALUES(" & CStr(transID) & ", " & CStr(comID) & ", " & _
                            "" & CStr(orderID) & ", " & _
                            "" & CStr(redeemID) & ", " & _
                            "" & CStr(productID) & ", " & _
                            "" & CStr(amount) & ", " & _
                            "" & CStr(isVoucherCoupon) & ", " & _
                            "" & CStr(voucherTypeID) & ", " & _
                            "'" & ReplaceSuitableStringForSQL(createVoucherNo) & "', " & _
                            "" & CStr(typeID) & ", " & _
                            "" & voucherExpireDate & ", " & _
                            "" & CStr(pointPerUnit) & ", " & _
                            "" & CStr(pointPerPaymentAmount) & ", " & _
                            "" & CStr(amount * pointPerUnit) & ", " & _
                            "" & CStr(payAmount) & ") "
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

    Public Shared Function AddNewRedeemOrderTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal transID As Integer, ByVal comID As Integer, ByVal sessionID As Integer, _
            ByVal transStatusID As Integer, _
            ByVal docType As Integer, ByVal receiptYear As Integer, ByVal receiptMonth As Integer, _
            ByVal receiptID As Integer, _
            ByVal redeemDate As String, ByVal shopID As Integer, ByVal stockInvID As Integer, _
            ByVal memberID As Integer, ByVal totalRedeemPoint As Decimal, ByVal afterRedeemPoint As Decimal, _
            ByVal isForPayment As Integer, ByVal payAmount As Decimal, ByVal payForTransID As Integer, ByVal payForTransComID As Integer, _
            ByVal redeemNote As String, ByVal redeemStaffID As Integer, ByVal updateDate As String) As Integer

        ' redeemDate and updateDate are SQL literals inserted as is. transID is used as given;
        ' nothing here checks that it is free for this ComputerID, and GetNewRedeemTransactionID
        ' is the helper in this class that proposes one. afterRedeemPoint is stored as passed, and
        ' the member's summary is not read or changed.
        Dim sqlStr As String
        ' A new redeem bill starts with VoidStaffID 0, and updateDate fills both UpdateDate and
        ' RedeemDateTime.
        sqlStr = "Insert INTO RedeemPointOrderTransaction(TransactionID, ComputerID, SessionID, " & _
                "TransactionStatusID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, RedeemDate, ShopID, " & _
                "StockInvID, MemberID, TotalRedeemPoint, AfterRedeemPoint, PaymentAmount, " & _
                "IsForPayment, PayForTransactionID, PayForComputerID, RedeemStaffID, VoidStaffID, " & _
                "RedeemNote, UpdateDate, " & _
                "RedeemDateTime) VALUES(" & CStr(transID) & ", " & CStr(comID) & ", " & _
                            "" & CStr(sessionID) & ", " & _
                            "" & CStr(transStatusID) & ", " & _
                            "" & CStr(docType) & ", " & _
                            "" & CStr(receiptYear) & ", " & _
                            "" & CStr(receiptMonth) & ", " & _
                            "" & CStr(receiptID) & ", " & _
                            "" & redeemDate & ", " & _
                            "" & CStr(shopID) & ", " & _
                            "" & CStr(stockInvID) & ", " & _
                            "" & CStr(memberID) & ", " & _
                            "" & CStr(totalRedeemPoint) & ", " & _
                            "" & CStr(afterRedeemPoint) & ", " & _
                            "" & CStr(payAmount) & ", " & _
                            "" & CStr(isForPayment) & ", " & _
                            "" & CStr(payForTransID) & ", " & _
                            "" & CStr(payForTransComID) & ", " & _
                            "" & CStr(redeemStaffID) & ", " & _
                            "0, '" & ReplaceSuitableStringForSQL(redeemNote) & "', " & updateDate & ", " & updateDate & ") "
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

    End Function

    Public Shared Function GetNewRedeemTransactionID(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal transComID As Integer) As Integer
        Dim sqlStr As String
        ' Next ID per computer: a highest ID of 41 gives 42, and a computer with no bill yet (NULL
        ' max) gives 1.
        sqlStr = "Select Max(TransactionID) + 1 as NewID From RedeemPointOrderTransaction Where ComputerID = " & CStr(transComID)
        Dim dt As DataTable
        dt = dbUtil.List(sqlStr, objCnn, objTrans)
        If dt.Rows.Count = 0 Then Return 1
        If IsDBNull(dt.Rows(0).Item("NewID")) = True Then
            Return 1
        Else
            Return dt.Rows(0).Item("NewID")
        End If
    End Function

#End Region

#Region "Function for Create Redeem Point Order Transaction"

    ''' <summary>
    ''' Looks up one redeem product by ProductCode, limited to the shop's product groups, together
    ''' with its main price for saleMode on saleDate. If several main prices are valid that day, the
    ''' LEFT JOIN returns one row per price.
    ''' </summary>
    Public Shared Function SearchForRedeemProduct(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                    ByVal redeemID As Integer, ByVal productCode As String, ByVal shopID As Integer, _
                    ByVal saleMode As Integer, ByVal saleDate As String) As DataTable

        ' Get Product
        Dim productGroupCode As String = POSDBSQLFront.POSProductSQL.GetProductGroupFromProductLevelLinkGroup(dbUtil, objCnn, shopID)
        ' With no product group linked to the shop, products are limited to groups whose
        ' ProductLevelID is the shop itself.
        If productGroupCode = "" Then
            productGroupCode = " AND pg.ProductLevelID = " & CStr(shopID) & " "
        Else
            productGroupCode = " AND pg.ProductGroupID IN (" & productGroupCode & ") "
        End If

        Dim sqlStr As String
        ' The LEFT JOIN keeps products with no main price valid on saleDate; their ProductPrice is
        ' then NULL.
        sqlStr = "Select p.*, pp.ProductPrice From RedeemPointProduct rp " & _
                "INNER JOIN Products p ON rp.ProductID = p.ProductID " & _
                " INNER JOIN ProductDept pd ON pd.ProductDeptID = p.ProductDeptID " & _
                " INNER JOIN ProductGroup pg ON pg.ProductGroupID = pd.ProductGroupID " & _
                " LEFT OUTER JOIN ProductPrice pp ON pp.ProductID = p.ProductID AND pp.MainPrice = 1 AND " & _
                    "pp.SaleMode = " & CStr(saleMode) & " AND " & _
                    " pp.FromDate <= " & saleDate & " AND pp.ToDate >= " & saleDate & " " & _
                "Where rp.RedeemID = " & CStr(redeemID) & " AND p.ProductCode = '" & ReplaceSuitableStringForSQL(productCode) & "' AND " & _
                " p.Deleted = 0 " & productGroupCode
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function SearchForRedeemProduct(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                    ByVal redeemID As Integer, ByVal productID As Integer, ByVal shopID As Integer, _
                    ByVal saleMode As Integer, ByVal saleDate As String) As DataTable
        Dim sqlStr As String

        ' Unlike the lookup by code, this overload does not use shopID, so no product-group filter
        ' applies.
        sqlStr = "Select p.*, pp.ProductPrice From RedeemPointProduct rp " & _
                "INNER JOIN Products p ON rp.ProductID = p.ProductID " & _
                " INNER JOIN ProductDept pd ON pd.ProductDeptID = p.ProductDeptID " & _
                " INNER JOIN ProductGroup pg ON pg.ProductGroupID = pd.ProductGroupID " & _
                " LEFT OUTER JOIN ProductPrice pp ON pp.ProductID = p.ProductID AND pp.MainPrice = 1 AND " & _
                    "pp.SaleMode = " & CStr(saleMode) & " AND " & _
                    " pp.FromDate <= " & saleDate & " AND pp.ToDate >= " & saleDate & " " & _
                "Where rp.RedeemID = " & CStr(redeemID) & " AND p.ProductID = " & CStr(productID) & " AND " & _
                "p.Deleted = 0 "
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    ''' <summary>
    ''' Lists every product of a redeem for the shop, ordered by ProductOrdering and then by name.
    ''' The shop filter is built the same way as in the lookup by code, and several valid main
    ''' prices again give several rows per product.
    ''' </summary>
    Public Shared Function ListRedeemProduct(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal redeemID As Integer, ByVal shopID As Integer, _
            ByVal saleMode As Integer, ByVal saleDate As String) As DataTable
        Dim productGroupCode As String = POSDBSQLFront.POSProductSQL.GetProductGroupFromProductLevelLinkGroup(dbUtil, objCnn, shopID)
        If productGroupCode = "" Then
            productGroupCode = " AND pg.ProductLevelID = " & CStr(shopID) & " "
        Else
            productGroupCode = " AND pg.ProductGroupID IN (" & productGroupCode & ") "
        End If

        ' The full list also keeps only normal products and custom product sets.
        Dim whereClause As String = productGroupCode & " AND p.ProductSet IN (" & CStr(ProductSetType.NormalProduct) & ", " & CStr(ProductSetType.CustomProductSet) & ") "

        Dim sqlStr As String
        sqlStr = "Select p.*, pp.ProductPrice From RedeemPointProduct rp " & _
                    "INNER JOIN Products p ON rp.ProductID = p.ProductID " & _
                    " INNER JOIN ProductDept pd ON pd.ProductDeptID = p.ProductDeptID " & _
                    " INNER JOIN ProductGroup pg ON pg.ProductGroupID = pd.ProductGroupID " & _
                    " LEFT OUTER JOIN ProductPrice pp ON pp.ProductID = p.ProductID AND pp.MainPrice = 1 AND " & _
                    "pp.SaleMode = " & CStr(saleMode) & " AND " & _
                    " pp.FromDate <= " & saleDate & " AND pp.ToDate >= " & saleDate & " " & _
                    "Where rp.RedeemID = " & CStr(redeemID) & " AND p.Deleted = 0 " & whereClause & _
                    "Order By p.ProductOrdering, p.ProductName ASC "

        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function GetNextRedeemPointVoucherCouponCreateID(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal redeemID As Integer, ByVal voucherTypeID As Integer, _
                         ByVal shopID As Integer) As Integer
        Dim sqlStr As String
        sqlStr = "Select NextVoucherCouponCreateID From RedeemPointCreateVoucherCouponCreateID Where RedeemID = " & CStr(redeemID) & " AND VoucherTypeID = " & CStr(voucherTypeID) & " AND " & _
                " ShopID = " & CStr(shopID)

        Dim dt As DataTable
        dt = dbUtil.List(sqlStr, objCnn)

        ' The first call for a redeem, voucher type and shop stores 2 and hands out 1. Later calls
        ' hand out the stored value and store it plus one, so 5 is returned and 6 stored. These
        ' statements do not take objTrans.
        If dt.Rows.Count = 0 Then
            sqlStr = "Insert INTO RedeemPointCreateVoucherCouponCreateID(RedeemID, VoucherTypeID, ShopID, NextVoucherCouponCreateID) VALUES(" & CStr(redeemID) & ", " & CStr(voucherTypeID) & ", " & CStr(shopID) & ", 2) "
            dbUtil.sqlExecute(sqlStr, objCnn)
            Return 1
        End If

        sqlStr = "Update RedeemPointCreateVoucherCouponCreateID Set NextVoucherCouponCreateID = " & CStr(dt.Rows(0).Item("NextVoucherCouponCreateID") + 1) & " " & _
                "Where RedeemID = " & CStr(redeemID) & " AND VoucherTypeID = " & CStr(voucherTypeID) & " AND ShopID = " & CStr(shopID)
        dbUtil.sqlExecute(sqlStr, objCnn)

        Return dt.Rows(0).Item("NextVoucherCouponCreateID")
    End Function

#End Region


#Region "Function for Support Reset Point when cansel HQ"

    Public Shared Function ListAllRewardPointHistory(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal memberID As Integer) As DataTable

        Dim sqlStr As String
        sqlStr = "Select * From RewardPointHistory "
        ' A memberID of 0 or less lists every member.
        If memberID > 0 Then
            sqlStr = sqlStr & "Where MemberID = " & CStr(memberID)
        End If
        ' Ordering by member, then PointDate, then HistoryDateTime gives each member's rows in
        ' time order, which suits walking one member's history step by step.
        sqlStr = sqlStr & " Order By MemberID, PointDate, HistoryDateTime "
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    ''' <summary>
    ''' Changes only PreviousPoint on one row found by its two-part key. Unlike
    ''' UpdateReceiptNoInRewardPointHistory, it leaves AlreadyExportToHQ as it is.
    ''' </summary>
    Public Shared Function UpdatePreviousPointInRewardPointHistory(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal histID As String, ByVal histComID As Integer, ByVal newPreviousPoint As Decimal) As Integer
        Dim sqlStr As String
        sqlStr = "Update RewardPointHistory Set PreviousPoint = " & CStr(newPreviousPoint) & _
                " Where HistoryID = '" & ReplaceSuitableStringForSQL(histID) & "' AND HistoryComputerID = " & CStr(histComID)

        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function


    Public Shared Function ClearAndReCalculatePointSummary(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal memberID As Integer, ByVal updateDate As String) As Integer
        ' A memberID of 0 or less becomes "", which rebuilds every member. The call's result is
        ' not passed on, so this overload returns 0.
        Dim strMemberID As String
        If memberID > 0 Then
            strMemberID = CStr(memberID)
        Else
            strMemberID = ""
        End If
        ClearAndReCalculatePointSummary(dbUtil, objCnn, objTrans, strMemberID, updateDate)
    End Function

    Public Shared Function ClearAndReCalculatePointSummary(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal groupOfMemberID As String, ByVal updateDate As String) As Integer
        Dim sqlStr As String
        ' Deletes the summary rows, then rebuilds them from the sum of all history. Members with
        ' no history lose their summary row. Both steps run on objTrans.
        sqlStr = "Delete From RewardPointSummary "
        ' groupOfMemberID is a comma list such as "5" or "5, 8". The same filter goes on both
        ' statements, so only those members are deleted and rebuilt.
        If groupOfMemberID <> "" Then
            sqlStr = sqlStr & "Where memberID IN (" & groupOfMemberID & ") "
        End If

        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        ' updateDate is inserted verbatim as the UpdateDate of every rebuilt row. Example: history
        ' rows of 100, -40 and 15 for one member give one summary row of 75.
        sqlStr = "Insert INTO RewardPointSummary(MemberID, TotalPoint, UpdateDate) Select MemberID, Sum(TotalPoint), " & updateDate & _
                " From RewardPointHistory "
        If groupOfMemberID <> "" Then
            sqlStr = sqlStr & "Where memberID IN (" & groupOfMemberID & ") "
        End If
        sqlStr = sqlStr & " Group By MemberID "

        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function


#End Region

#Region "Function for Search Redeem Order Transaction"

    Public Shared Function SearchListOfRedeemBillByDate(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                ByVal startDate As Date, ByVal endDate As Date, ByVal isIncludePayment As Boolean, _
                 ByVal shopID As Integer, _
                ByVal transStatus As String) As DataTable

        Dim payCluse As String
        If isIncludePayment = False Then
            payCluse = " AND IsForPayment = 0 "
        Else
            payCluse = ""
        End If

        ' transStatus is a comma list pasted into IN. startDate and endDate are Date values
        ' formatted here, and both ends are inclusive. The LEFT JOIN on Members keeps bills whose
        ' member row is missing, with NULL names.
        Dim sqlStr As String
        ' Lists only bills whose receipt year and month are not 0, with document headers of the
        ' same shop in language 1. With isIncludePayment False only IsForPayment 0 rows are kept.
        sqlStr = "Select dt.DocumentTypeHeader, ot.*, m.MemberCode, m.MemberFirstName, m.MemberLastName From RedeemPointOrderTransaction ot " & _
                "INNER JOIN DocumentType dt ON  ot.DocType = dt.DocumentTypeID AND dt.LangID = 1 LEFT OUTER JOIN Members m ON m.MemberID = ot.MemberID Where " & _
                "ot.TransactionStatusID IN (" & transStatus & ") AND  ot.ReceiptYear <> 0 AND ot.ReceiptMonth <> 0 AND " & _
                " ot.ShopID = " & CStr(shopID) & " AND ot.ShopID = dt.ShopID AND " & _
                " ot.RedeemDate >= " & FormatDateForMySQL(startDate) & " AND ot.RedeemDate <= " & _
                FormatDateForMySQL(endDate) & payCluse & _
                "  Order by ReceiptYear, ReceiptMonth, ReceiptID "
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function GetRedeemOrderDetail(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal transID As Integer, ByVal transComID As Integer, ByVal langIDForProductName As Integer) As DataTable

        ' productNameStr is placed in the SELECT list as "... as ProductName", so it must be an
        ' SQL expression that yields the product name in langIDForProductName.
        Dim productNameStr As String = POSDBSQLFront.POSProductSQL.StringForProductNameInSQLStatement(langIDForProductName)

        Dim sqlStr As String
        ' IsCreateVoucherCoupon picks where the name comes from: 0 a product, 1 a voucher type, 2
        ' a pay type whose TypeID equals the stored VoucherTypeID.
        sqlStr = "Select rp.*, " & productNameStr & " as ProductName, p.ProductCode From RedeemPointOrderDetail rp, Products p " & _
                "Where rp.TransactionID = " & CStr(transID) & " AND rp.ComputerID = " & CStr(transComID) & " AND " & _
                " rp.ProductID = p.ProductID AND rp.IsCreateVoucherCoupon = " & CStr(0) & _
                "  UNION Select rp.*, v.VoucherTypeName as ProductName, v.VoucherHeader as ProductCode From RedeemPointOrderDetail rp, VoucherDetail v " & _
                "Where rp.TransactionID = " & CStr(transID) & " AND rp.ComputerID = " & CStr(transComID) & " AND " & _
                " rp.VoucherTypeID = v.VoucherTypeID AND rp.IsCreateVoucherCoupon = " & CStr(1) & _
                "  UNION Select rp.*, pt.DisplayName as ProductName, pt.PayTypeCode as ProductCode From RedeemPointOrderDetail rp, PayType pt " & _
                "Where rp.TransactionID = " & CStr(transID) & " AND rp.ComputerID = " & CStr(transComID) & " AND " & _
                " rp.VoucherTypeID = pt.TypeID AND rp.IsCreateVoucherCoupon = " & CStr(2) & _
                " Order By OrderDetailID "
        ' A detail row whose product, voucher type or pay type is missing is dropped by its
        ' branch. UNION also removes exact duplicate rows, and the sort by OrderDetailID merges
        ' the three branches back into line order.
        Return dbUtil.List(sqlStr, objCnn)
    End Function

#End Region

#Region "Voiding Redeem Order Transaction"

    Public Shared Function GetCurrentRedeemTransactionStatus(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal transID As Integer, ByVal transComID As Integer) As Integer

        Dim sqlStr As String
        sqlStr = "Select TransactionStatusID From RedeemPointOrderTransaction Where TransactionID = " & CStr(transID) & _
                " AND ComputerID = " & CStr(transComID)
        Dim dt As DataTable
        dt = dbUtil.List(sqlStr, objCnn)
        ' An unknown bill returns 0.
        If dt.Rows.Count = 0 Then Return 0


        Return dt.Rows(0).Item("TransactionStatusID")

    End Function

    ''' <summary>
    ''' Sets the redeem bill's status to whatever transStatusID the caller passes, and stamps the
    ''' void staff, time and reason. The PayFor link is left intact, unlike in
    ''' DeleteRedeemTransactionForPayment.
    ''' </summary>
    Public Shared Function VoidRedeemTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
        ByVal transID As Integer, ByVal transComID As Integer, _
            ByVal transStatusID As Integer, _
            ByVal staffID As Integer, ByVal voidDateTime As String, ByVal voidReason As String) As Integer

        Dim sqlStr As String
        ' voidDateTime fills both UpdateDate and VoidDateTime.
        sqlStr = " Update RedeemPointOrderTransaction Set TransactionStatusID = " & CStr(transStatusID) & " , " & _
                "VoidStaffID = " & CStr(staffID) & ", UpdateDate = " & voidDateTime & ", VoidDateTime = " & voidDateTime & ", " & _
                "  VoidReason = '" & ReplaceSuitableStringForSQL(voidReason) & "' " & _
                " Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(transComID)

        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

    End Function

    Public Shared Function DeleteRedeemTransactionForPayment(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
        ByVal transID As Integer, ByVal transComID As Integer, _
            ByVal staffID As Integer, ByVal voidDateTime As String, ByVal voidReason As String) As Integer

        Dim sqlStr As String
        ' Negating PayForTransactionID and PayForComputerID detaches the redeem from its bill
        ' while keeping the numbers, because negating them again restores them. A link to bill 120
        ' on computer 3 becomes -120 and -3, so searches by the positive pair no longer find it.
        sqlStr = " Update RedeemPointOrderTransaction Set TransactionStatusID = " & CStr(TransactionStatusType.DeleteBill) & " , " & _
                "VoidStaffID = " & CStr(staffID) & ", UpdateDate = " & voidDateTime & ", VoidDateTime = " & voidDateTime & ", " & _
                "  VoidReason = '" & ReplaceSuitableStringForSQL(voidReason) & "', " & _
                "PayForTransactionID = - PayForTransactionID, PayForComputerID = - PayForComputerID  " & _
                "Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(transComID)

        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

    End Function

    Public Shared Function TransactionRedeemPointForPaymentOrDiscount(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal payForTransID As Integer, ByVal payForTransComID As Integer, _
            ByVal groupOfPointType As String, ByVal forPaymentType As Integer) As DataTable

        Dim sqlStr As String
        ' The inner joins on RewardPointSummary and Members drop history of members missing from
        ' either table.
        sqlStr = "Select rh.*, rs.OnlineStatus, m.MemberCode, m.MemberFirstName, m.MemberLastName, 0 as AlreadyProcess From RedeemPointOrderTransaction rp, " & _
                "RewardPointSummary rs, RewardPointHistory rh, Members m " & _
                "Where rp.PayForTransactionID = " & CStr(payForTransID) & " AND rp.PayForComputerID = " & CStr(payForTransComID) & " AND " & _
                " rh.PointType IN (" & groupOfPointType & ") AND rp.MemberID = m.MemberID AND " & _
                "rp.IsForPayment = " & CStr(forPaymentType) & " AND " & _
                " rp.TransactionID = rh.TransactionID AND rp.ComputerID = rh.ComputerID AND rh.MemberID = rs.MemberID Order By rh.HistoryDateTime "

        ' AlreadyProcess is a constant 0 column for the caller to mark. groupOfPointType must be a
        ' non-empty number list, and rows come oldest HistoryDateTime first.
        Return dbUtil.List(sqlStr, objCnn)
    End Function

#End Region

#Region "Function for Create OrderIn By Redeem Point OR Use Redeem Point for Pay"

    ''' <summary>
    ''' The inner join with Members means a redeem bill whose member row is missing returns no row.
    ''' </summary>
    Public Shared Function GetRedeemTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
        ByVal transID As Integer, ByVal transComID As Integer) As DataTable

        Dim sqlStr As String
        sqlStr = "Select r.*, m.MemberCode, m.MemberFirstName, m.MemberLastName From RedeemPointOrderTransaction r, Members m " & _
                "Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(transComID) & " AND r.MemberID = m.MemberID "

        Return dbUtil.List(sqlStr, objCnn)

    End Function

    Public Shared Function GetRedeemTransactionForPayment(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
        ByVal payForTransID As Integer, ByVal payForTransComID As Integer) As DataTable

        Dim sqlStr As String
        ' There is no status filter, so voided or deleted payment redeems are listed too, unless
        ' DeleteRedeemTransactionForPayment has negated their PayFor pair.
        sqlStr = "Select r.*, m.MemberCode, m.MemberFirstName, m.MemberLastName From RedeemPointOrderTransaction r, Members m " & _
                "Where PayForTransactionID = " & CStr(payForTransID) & " AND PayForComputerID = " & CStr(payForTransComID) & " AND " & _
                " IsForPayment = " & CStr(1) & " AND r.MemberID = m.MemberID "

        Return dbUtil.List(sqlStr, objCnn)
    End Function

    '======================================================================================================================
    Public Shared Function GetRedeemTransactionForPayment(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
        ByVal payForTransID As Integer, ByVal payForTransComID As Integer, _
        ByVal forPaymentType As Integer, ByVal transStatusID As String) As DataTable

        Dim sqlStr As String
        ' transStatusID is a comma list for IN. forPaymentType selects the IsForPayment value,
        ' whereas the overload above fixes it at 1. This one reads on objTrans.
        sqlStr = "Select r.*, m.MemberCode, m.MemberFirstName, m.MemberLastName From RedeemPointOrderTransaction r, Members m " & _
                "Where PayForTransactionID = " & CStr(payForTransID) & " AND PayForComputerID = " & CStr(payForTransComID) & " AND " & _
                " IsForPayment = " & CStr(forPaymentType) & " AND r.MemberID = m.MemberID AND r.TransactionStatusID IN (" & transStatusID & ") "
        Return dbUtil.List(sqlStr, objCnn, objTrans)
    End Function

    Public Shared Function Ponta_GetRedeemTransactionForPayment(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
        ByVal payForTransID As Integer, ByVal payForTransComID As Integer) As DataTable

        Dim sqlStr As String
        ' Because the WHERE clause also requires r.MemberID = m.MemberID, a redeem with no member
        ' row is left out even though the join is outer. Statuses 2 and 9 are written as bare
        ' numbers. Example: two redeems of 100 and 50 with the same member and note give one row
        ' with 150.
        sqlStr = "Select m.MemberCode, m.MemberFirstName, m.MemberLastName, r.RedeemNote, Sum(TotalRedeemPoint) as TotalRedeemPoint From RedeemPointOrderTransaction r " & _
                "LEFT OUTER JOIN Members m ON m.MemberID = r.MemberID " & _
                "Where PayForTransactionID = " & CStr(payForTransID) & " AND PayForComputerID = " & CStr(payForTransComID) & " AND " & _
                " IsForPayment = " & CStr(1) & " AND r.MemberID = m.MemberID AND r.TransactionStatusID IN (" & CStr(2) & "," & CStr(9) & ") " & _
                "Group By m.MemberCode, m.MemberFirstName, m.MemberLastName, r.RedeemNote "
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function Ponta_UpdatePontaDetailInRedeemOrderTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal payForTransID As Integer, ByVal payForTransComID As Integer, _
            ByVal updateNote As String) As Integer
        Dim sqlStr As String
        ' Overwrites RedeemNote on every Close or Hold payment redeem of the bill, without
        ' objTrans.
        sqlStr = "Update RedeemPointOrderTransaction Set RedeemNote = '" & ReplaceSuitableStringForSQL(updateNote) & "' Where " & _
                "PayForTransactionID = " & CStr(payForTransID) & " AND PayForComputerID = " & CStr(payForTransComID) & " AND " & _
                " IsForPayment = " & CStr(1) & " AND " & _
                "TransactionStatusID IN (" & CStr(TransactionStatusType.Close) & "," & CStr(TransactionStatusType.HoldBill) & ") "
        Return dbUtil.sqlExecute(sqlStr, objCnn)
    End Function

    ''' <summary>
    ''' Records which computer closed the open bill, without objTrans. The bill is found by its
    ''' two-part key.
    ''' </summary>
    Public Shared Function SetCloseComputerInOrderTransactionFront(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                ByVal transID As Integer, ByVal transComID As Integer, ByVal closeComID As Integer) As Integer
        Dim sqlStr As String
        sqlStr = "Update OrderTransactionFront Set CloseComputerID = " & CStr(closeComID) & _
                " Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(transComID)
        Return dbUtil.sqlExecute(sqlStr, objCnn)
    End Function

    ''' <summary>
    ''' Finds one redeem bill by its own key, sets its status and relinks it to bill forTransID on
    ''' forTransComID. Unlike the payment variant below, it matches any current status and any
    ''' IsForPayment value.
    ''' </summary>
    Public Shared Function UpdateRedeemTransactionStatusFromDiscount(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal redeemTransID As Integer, ByVal redeemTransComID As Integer, ByVal forTransID As Integer, _
            ByVal forTransComID As Integer, ByVal transStatus As Integer, ByVal updateDate As String) As Integer
        Dim sqlStr As String
        sqlStr = "Update RedeemPointOrderTransaction Set TransactionStatusID = " & CStr(transStatus) & ",  " & _
                        "PayForTransactionID = " & CStr(forTransID) & ", PayForComputerID = " & CStr(forTransComID) & ", UpdateDate = " & updateDate & _
                        " Where TransactionID = " & CStr(redeemTransID) & " AND ComputerID = " & CStr(redeemTransComID)
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

    Public Shared Function Ponta_ChangeFromHoldToCloseTransactionStatusWhenEndDay(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
        ByVal payForTransID As Integer, ByVal payForTransComID As Integer, _
            ByVal transStatus As Integer, ByVal reasonNote As String, ByVal updateDate As String) As Integer
        Dim sqlStr As String

        ' Only held payment redeems change; rows in any other status keep it.
        sqlStr = "Update RedeemPointOrderTransaction Set TransactionStatusID = " & CStr(transStatus) & ", UpdateDate = " & updateDate & ", " & _
                "VoidReason = '" & ReplaceSuitableStringForSQL(reasonNote) & "' Where PayForTransactionID = " & CStr(payForTransID) & " AND " & _
                "PayForComputerID = " & CStr(payForTransComID) & " AND  TransactionStatusID = " & CStr(TransactionStatusType.HoldBill) & " AND " & _
                "IsForPayment = " & CStr(1)


        ' reasonNote goes into VoidReason whatever transStatus is passed.
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

    ''' <summary>
    ''' Uses the same filter as the end-of-day change above, held payment redeems of one bill, but
    ''' sets only the status and UpdateDate and leaves VoidReason as it is.
    ''' </summary>
    Public Shared Function UpdateRedeemTransactionStatusFromPayment(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal payForTransID As Integer, ByVal payForTransComID As Integer, ByVal transStatus As Integer, ByVal updateDate As String) As Integer
        Dim sqlStr As String
        sqlStr = "Update RedeemPointOrderTransaction Set TransactionStatusID = " & CStr(transStatus) & ", UpdateDate = " & updateDate & " " & _
                "Where PayForTransactionID = " & CStr(payForTransID) & " AND PayForComputerID = " & CStr(payForTransComID) & " AND " & _
                " TransactionStatusID = " & CStr(TransactionStatusType.HoldBill) & " AND IsForPayment = " & CStr(1)
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

#End Region

#Region "Function for Void for Redeem Point OR Pay redeem point and Redeem payment"

    Public Shared Function GetExistPayByRedeemOrDiscountForThisTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                ByVal forTransID As Integer, ByVal forTransComID As Integer, ByVal isForPaymenType As Integer) As DataTable

        Dim sqlStr As String
        ' Gives one row per redeem detail line, because the detail table is joined; oldest
        ' RedeemDateTime first.
        sqlStr = "Select r.*, m.MemberFirstName, m.MemberLastName, m.MemberCode, rd.RedeemID, rd.PointPerUnit, rd.PointPerPaymentAmount,  " & _
                "rd.VoucherTypeID, rd.CreateVoucherNo, rd.TypeID, rd.VoucherExpireDate, rd.IsCreateVoucherCoupon From RedeemPointOrderTransaction r, " & _
                "RedeemPointOrderDetail rd, Members m Where PayForTransactionID = " & CStr(forTransID) & " AND PayForComputerID = " & CStr(forTransComID) & " AND " & _
                " TransactionStatusID IN (" & CStr(TransactionStatusType.HoldBill) & ", " & CStr(TransactionStatusType.Close) & ") AND " & _
                " r.MemberID = m.MemberID AND r.TransactionID = rd.TransactionID AND r.ComputerID = rd.ComputerID AND " & _
                " r.IsForPayment = " & CStr(isForPaymenType) & " Order By r.RedeemDateTime "

        ' isForPaymenType is matched exactly against IsForPayment, and only Hold and Close bills
        ' are listed. A redeem whose member row is missing is left out by the inner join.
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function ListHoldPayByRedeemOrDiscountTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal shopID As Integer, ByVal redeemDate As String) As DataTable

        Dim sqlStr As String
        ' Held redeems with IsForPayment other than 0, for one shop and one day.
        sqlStr = "Select * From RedeemPointOrderTransaction " & _
                " Where TransactionStatusID  = " & CStr(TransactionStatusType.HoldBill) & " AND  RedeemDate = " & redeemDate & _
                " AND ShopID = " & CStr(shopID) & " AND IsForPayment <> " & CStr(0) & _
                " Order By RedeemDateTime "

        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function GetRedeemTransactionFromCouponVoucherNo(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                ByVal voucherTypeID As Integer, ByVal voucherCouponNo As String) As DataTable

        Dim sqlStr As String
        ' Only redeems still Close or Hold count as the source of the voucher number.
        sqlStr = "Select rp.* From RedeemPointOrderTransaction rp, RedeemPointOrderDetail rd Where rp.TransactionID = rd.TransactionID AND " & _
                "rp.ComputerID = rd.ComputerID AND rd.IsCreateVoucherCoupon = 1 AND  rd.VoucherTypeID = " & CStr(voucherTypeID) & " AND " & _
                "rd.CreateVoucherNo = '" & ReplaceSuitableStringForSQL(voucherCouponNo) & "' AND " & _
                " rp.TransactionStatusID IN (" & CStr(TransactionStatusType.Close) & ", " & CStr(TransactionStatusType.HoldBill) & ") Order By rp.RedeemDateTime "

        ' Oldest redeem first. If the same voucher number was created on more than one Close or
        ' Hold redeem, each of them is returned.
        Return dbUtil.List(sqlStr, objCnn)
    End Function

#End Region

#Region "Function for Adjust Hold Point Transaction"

    Public Shared Function GetHoldRedeemTransactionForAppliedDiscount(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal transID As Integer, ByVal transComID As Integer) As DataTable

        Dim sqlStr As String
        ' Lists the held IsForPayment 2 redeems linked to this bill, oldest RedeemDateTime first.
        ' This is the same set that UpdateHoldRedeemTransactionForAppliedDiscountToNewTransaction
        ' moves to another bill.
        sqlStr = "Select * From RedeemPointOrderTransaction Where PayForTransactionID = " & CStr(transID) & _
                " AND PayForComputerID = " & CStr(transComID) & " AND " & _
                " TransactionStatusID = " & CStr(TransactionStatusType.HoldBill) & " AND IsForPayment = " & CStr(2) & _
                " Order By RedeemDateTime "
        Return dbUtil.List(sqlStr, objCnn)

    End Function

    Public Shared Function UpdateHoldRedeemTransactionForAppliedDiscountToNewTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal fromTransID As Integer, ByVal fromTransComID As Integer, _
            ByVal toTransID As Integer, ByVal toTransComID As Integer) As Integer
        Dim sqlStr As String
        ' Moves the held discount redeems (IsForPayment 2) of one bill over to another bill.
        sqlStr = "Update RedeemPointOrderTransaction Set PayForTransactionID = " & CStr(toTransID) & ", PayForComputerID = " & _
                CStr(toTransComID) & " Where PayForTransactionID = " & CStr(fromTransID) & " AND " & _
                "PayForComputerID = " & CStr(fromTransComID) & " AND " & _
                " TransactionStatusID = " & CStr(TransactionStatusType.HoldBill) & " AND IsForPayment = " & CStr(2)
        Return dbUtil.sqlExecute(sqlStr, objCnn)
    End Function

    Public Shared Function GetHoldRedeemTransactionFromPayByVoucher(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal transID As Integer, ByVal transComID As Integer, ByVal isFrontTable As Boolean) As DataTable

        ' isFrontTable picks the open-bill or the posted voucher payment table; the rest of the
        ' query is the same for both.
        Dim tableName As String
        If isFrontTable = True Then
            tableName = "PayByVoucherFront"
        Else
            tableName = "PayByVoucher"
        End If
        Dim sqlStr As String
        ' Finds held discount redeems whose created voucher was used to pay this same bill.
        sqlStr = "Select rp.* From RedeemPointOrderTransaction rp, RedeemPointOrderDetail rd, " & tableName & " pv Where " & _
                    "pv.TransactionID = " & CStr(transID) & " AND pv.ComputerID = " & CStr(transComID) & " AND " & _
                    " rp.TransactionID = rd.TransactionID AND rp.ComputerID = rd.ComputerID AND " & _
                    "rd.IsCreateVoucherCoupon = 1 AND  rd.VoucherTypeID = pv.VoucherTypeID AND rd.CreateVoucherNo = pv.CouponVoucherNo AND " & _
                    " rp.PayForTransactionID = pv.TransactionID AND rp.PayForComputerID = pv.ComputerID AND " & _
                    " rp.TransactionStatusID = " & CStr(TransactionStatusType.HoldBill) & " AND rp.IsForPayment = " & CStr(2)
        ' A redeem is returned once per matching voucher payment line, so two payment lines
        ' carrying the same voucher give two copies of it.
        Return dbUtil.List(sqlStr, objCnn, objTrans)
    End Function

    Public Shared Function GetHoldRedeemPaymentWithMatchInOrderTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal shopID As Integer, ByVal searchToDate As String) As DataTable
        Dim sqlStr As String
        ' Held payment redeems up to searchToDate whose bill already exists in OrderTransaction.
        sqlStr = "Select rp.* From RedeemPointOrderTransaction rp, OrderTransaction ot Where rp.IsForPayment = 1 AND " & _
                "rp.RedeemDate <= " & searchToDate & " AND rp.TransactionStatusID = " & CStr(TransactionStatusType.HoldBill) & " AND " & _
                " rp.PayForTransactionID = ot.TransactionID AND rp.PayForComputerID = ot.ComputerID  "
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function GetHoldRedeemPaymentWithNotExistTransaction(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
        ByVal shopID As Integer, ByVal searchToDate As String) As DataTable
        ' This is a LEFT JOIN with ot.TransactionID IS NULL, so only redeems with no matching open
        ' bill are kept. A held redeem for bill 55 on computer 2 is listed only when
        ' OrderTransactionFront has no row 55/2. RedeemDate <= searchToDate is inclusive.
        Dim sqlStr As String
        ' Held payment redeems whose bill no longer exists in OrderTransactionFront.
        sqlStr = "Select rp.* From RedeemPointOrderTransaction rp LEFT OUTER JOIN OrderTransactionFront ot ON " & _
                " rp.PayForTransactionID = ot.TransactionID AND rp.PayForComputerID = ot.ComputerID " & _
                "Where rp.IsForPayment = 1 AND " & _
                "rp.RedeemDate <= " & searchToDate & " AND rp.TransactionStatusID = " & CStr(TransactionStatusType.HoldBill) & " AND " & _
                " ot.TransactionID IS NULL "
        Return dbUtil.List(sqlStr, objCnn)
    End Function

#End Region

#Region "Function for Redeem Point Function that use in other module"

    Public Shared Function GetComputerIDFromComputerAccess(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer) As Integer
        Dim sqlStr As String
        ' Without an ORDER BY, the row returned when several computers match is whichever MySQL
        ' gives first. No match gives 0.
        sqlStr = "Select ca.* From ComputerAccess ca, ComputerName c " & _
                    "Where ca.ComputerID = c.ComputerID AND ca.ProductLevelID = " & CStr(shopID)
        Dim dt As DataTable
        dt = dbUtil.List(sqlStr, objCnn)
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Item("ComputerID")
    End Function

    Public Shared Function GetRedeemPointSettingFromVoucherType(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal couponVoucherID As Integer) As DataTable
        Dim sqlStr As String
        ' Both the redeem setting and the voucher type must be active and not deleted. No date
        ' range or shop link is checked here.
        sqlStr = "Select r.*, v.VoucherTypeName, v.VoucherHeader, v.TypeID From RedeemPointSetting r, VoucherDetail v Where " & _
            "r.CouponVoucherTypeID = " & CStr(couponVoucherID) & " AND r.Activated = 1 AND r.Deleted = 0 AND " & _
            " r.CouponVoucherTypeID = v.VoucherTypeID AND v.Deleted = 0 AND v.Activated = 1 "
        Return dbUtil.List(sqlStr, objCnn)
    End Function


#End Region

#Region "Function for Transfer History Point and Move Reward Point History to Backup"

    'Transfer History Point
    Public Shared Function TransferHistoryPointAndMoveRewardPointHistoryToBackup(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
        ByVal moveBeforeDate As Date, ByVal backupToMonth As Integer, ByVal moveToBackUpDateTime As String) As Integer
        ' Collapses each member's history before the cut-off month into one Transfer row, copies
        ' the old rows into RewardPointHistoryBackUp and removes them from RewardPointHistory. A
        ' member's Sum(TotalPoint) is unchanged, because the Transfer row carries exactly the
        ' removed total. Always returns 0.
        Dim dtRewardHistoryField As DataTable = POSDBSQLFront.POSUtilSQL.GetTableInfo(dbUtil, objCnn, objTrans, "RewardPointHistory")
        Dim comID As Integer = 0, historyID As String
        Dim shopID As Integer = 1, checkBreakInsert As Boolean
        Dim startComID As Integer
        Dim i As Integer, j As Integer, stringValue As String
        Dim groupOfHistoryIDForDeleteFromReWardPointBackup As System.Text.StringBuilder
        Dim sqlStr As String, dt As DataTable
        Dim rtn As Integer
        ' Each batched INSERT carries at most this many tuples, which bounds the size of any one
        ' statement sent to the server.
        Dim maxPointInsertInOneInsertStatement As Integer = 5000

        ' Snaps the cut-off to the first day of its month, so only whole months are moved. For
        ' example, 17 March plus AddDays(-16) gives 1 March. Rows dated before that day are
        ' collapsed and moved; rows on the cut-off day stay.
        moveBeforeDate = moveBeforeDate.AddDays(-moveBeforeDate.Day + 1)
        Dim moveBeforeDateStr As String
        moveBeforeDateStr = FormatDateForMySQL(moveBeforeDate)

        ' In MySQL, DROP, CREATE and ALTER TABLE on ordinary tables commit the open transaction
        ' implicitly. Rolling back objTrans therefore does not undo the scratch-table steps or
        ' anything run on objTrans before them.
        sqlStr = "Drop Table If Exists TransferRewardPointMaxDate;"
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
        sqlStr = "Create Table If Not Exists TransferRewardPointMaxDate (MemberID int Not Null, MaxTransferDate date NULL); "
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
        ' The MemberID index serves the joins and the grouping on MemberID in the statements that
        ' follow.
        sqlStr = " ALTER TABLE TransferRewardPointMaxDate ADD INDEX MemberIndex (MemberID);"
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        sqlStr = "Drop Table If Exists TransferRewardPoint;"
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
        sqlStr = "Create Table If Not Exists TransferRewardPoint (MemberID int Not Null, TotalPoint decimal(18,4) NOT NULL DEFAULT '0'); "
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
        sqlStr = " ALTER TABLE TransferRewardPoint ADD INDEX MemberIndex (MemberID);"
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        ' Latest Transfer date per member. Members never transferred get no row here and are
        ' picked up by the last UNION branch.
        sqlStr = "Insert INTO TransferRewardPointMaxDate(MemberID, MaxTransferDate) Select MemberID, Max(PointDate) From RewardPointHistory Where PointType = " & _
                    CStr(PointType.Transfer) & " Group By MemberID"
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        ' Gives two kinds of row. For a member with a Transfer, it is the amount of the latest
        ' Transfer row plus the sum of the other rows from that date up to the day before the
        ' cut-off. For a member without a Transfer, it is the sum of every row before the cut-off.
        ' Example: a Transfer of 100 on 1 January, then +30 and -10 before a 1 April cut-off, give
        ' rows 100 and 20, which are summed to 120 below.
        sqlStr = "Insert INTO TransferRewardPoint(MemberID, TotalPoint) Select rh.MemberID, rh.TotalPoint From RewardPointHistory rh, TransferRewardPointMaxDate rp " & _
                 "Where rh.PointType = " & CStr(PointType.Transfer) & " AND rh.MemberID = rp.MemberID AND  rh.PointDate = rp.MaxTransferDate " & _
                 " UNION ALL Select rh.MemberID, Sum(rh.TotalPoint) as TotalPoint From RewardPointHistory rh, TransferRewardPointMaxDate rp " & _
                 "Where rh.PointType <> " & CStr(PointType.Transfer) & " AND rh.MemberID = rp.MemberID AND  rh.PointDate >= rp.MaxTransferDate AND rh.PointDate < " & moveBeforeDateStr & _
                 " Group By rh.MemberID "
        ' This third branch covers members who have history but no Transfer row. The LEFT JOIN
        ' with rp.MemberID IS NULL keeps exactly those members.
        sqlStr = sqlStr & " UNION ALL Select rh.MemberID, Sum(rh.TotalPoint) as TotalPoint From RewardPointHistory rh LEFT OUTER JOIN TransferRewardPointMaxDate rp ON " & _
            " rh.MemberID = rp.MemberID Where rp.MemberID is NULL AND rh.PointDate < " & moveBeforeDateStr & " Group By rh.MemberID "
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        ' Members whose latest Transfer is on or after the cut-off were already carried over for
        ' this period. Their pending totals are removed so they get no second Transfer row.
        sqlStr = "Select MemberID From TransferRewardPointMaxDate Where MaxTransferDate >= " & moveBeforeDateStr
        dt = dbUtil.List(sqlStr, objCnn, objTrans)
        If dt.Rows.Count > 0 Then
            groupOfHistoryIDForDeleteFromReWardPointBackup = New System.Text.StringBuilder
            j = 0
            ' This loop also runs one step past the last row so the final DELETE is sent there. A
            ' DELETE is also sent whenever the counter j has passed 10000.
            For i = 0 To dt.Rows.Count
                If i = 0 Then
                    checkBreakInsert = False
                ElseIf i = dt.Rows.Count Then
                    checkBreakInsert = True
                ElseIf j > 10000 Then
                    checkBreakInsert = True
                Else
                    checkBreakInsert = False
                End If
                If checkBreakInsert = True Then
                    sqlStr = groupOfHistoryIDForDeleteFromReWardPointBackup.ToString
                    ' Mid cuts the trailing ", " left by the last Append before the list goes into
                    ' IN.
                    sqlStr = "Delete From TransferRewardPoint Where MemberID IN (" & Mid(sqlStr, 1, Len(sqlStr) - 2) & ") "
                    dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
                    j = 0
                End If
                If i = dt.Rows.Count Then
                    Exit For
                End If
                j = j + 1
                groupOfHistoryIDForDeleteFromReWardPointBackup.Append(dt.Rows(i).Item("MemberID") & ", ")
            Next
        End If

        ' One new Transfer row per member, dated on the cut-off itself so the delete below
        ' (PointDate < cut-off) keeps it. Every such row carries TransactionID 0, ShopID 1 and
        ' StaffID 1.
        sqlStr = "Select MemberID, Sum(TotalPoint) as TotalPoint From TransferRewardPoint Group By MemberID "
        dt = dbUtil.List(sqlStr, objCnn, objTrans)
        comID = 0
        historyID = ""
        startComID = 1

        groupOfHistoryIDForDeleteFromReWardPointBackup = New System.Text.StringBuilder
        j = 0
        ' The loop runs one step past the last row, and that extra pass only flushes the last
        ' batch. Each INSERT carries at most maxPointInsertInOneInsertStatement tuples: 12,000
        ' members go out as 5,000, 5,000 and 2,000. With no rows the loop ends at i = 0 without
        ' executing anything.
        For i = 0 To dt.Rows.Count
            If i = 0 Then
                checkBreakInsert = False
            ElseIf i = dt.Rows.Count Then
                checkBreakInsert = True
            ElseIf j >= maxPointInsertInOneInsertStatement Then
                checkBreakInsert = True
            Else
                checkBreakInsert = False
            End If
            If checkBreakInsert = True Then
                sqlStr = groupOfHistoryIDForDeleteFromReWardPointBackup.ToString
                sqlStr = Mid(sqlStr, 1, Len(sqlStr) - 2)
                ' Each batch goes through InsertGroupOfRewardPointHistoryIntoDatabase with the
                ' table's column info, so ShopCode, ShopName and BrandID are filled, with empty
                ' strings and 0, when the table has those columns.
                rtn = InsertGroupOfRewardPointHistoryIntoDatabase(dbUtil, objCnn, objTrans, dtRewardHistoryField, sqlStr)
                groupOfHistoryIDForDeleteFromReWardPointBackup = New System.Text.StringBuilder
                j = 0
            End If
            If i = dt.Rows.Count Then
                Exit For
            End If
            ' A NULL sum is written as 0 so CDec below does not meet DBNull.
            If IsDBNull(dt.Rows(i).Item("TotalPoint")) = True Then
                dt.Rows(i).Item("TotalPoint") = 0
            End If
            ' Every Transfer row gets HistoryComputerID 0 and a fresh GUID.
            historyID = GetNewPointHistoryID(dbUtil, objCnn, objTrans, comID)
            ' Argument order: ComputerID 0, PointType Transfer, empty receipt, prices 0,
            ' PreviousPoint 0, and then the member's carried total as TotalPoint. HistoryDateTime
            ' takes the caller's moveToBackUpDateTime and InsertAtHQDateTime takes the formatted
            ' cut-off date.
            groupOfHistoryIDForDeleteFromReWardPointBackup.Append(StringForRewardPointHistory(dtRewardHistoryField, historyID, comID, _
                        0, 0, PointType.Transfer, shopID, "", 0, 0, 0, _
                        CDec(dt.Rows(i).Item("TotalPoint")), _
                        moveBeforeDate, dt.Rows(i).Item("MemberID"), 1, moveToBackUpDateTime, moveBeforeDateStr, _
                        "Transfer Point", "", "", 0) & ", ")
            j = j + 1
        Next

        ' Removes from the backup any row whose HistoryID is about to be copied again, so a rerun
        ' for the same period does not store the same row twice.
        sqlStr = "Select rh.HistoryID, rh.HistoryComputerID From RewardPointHistory rh " & _
                    "Where rh.PointDate < " & moveBeforeDateStr & " AND rh.PointType <> " & _
                    CStr(PointType.Transfer) & " Order By rh.HistoryComputerID, rh.HistoryID "
        dt = dbUtil.List(sqlStr, objCnn, objTrans)
        If dt.Rows.Count > 0 Then
            groupOfHistoryIDForDeleteFromReWardPointBackup = New System.Text.StringBuilder
            ' Rows are ordered by HistoryComputerID, and each DELETE names a single
            ' HistoryComputerID, so a batch is flushed whenever that ID changes as well as at the
            ' size limit.
            startComID = dt.Rows(0).Item("HistoryComputerID")
            j = 0
            For i = 0 To dt.Rows.Count
                If i = 0 Then
                    checkBreakInsert = False
                ElseIf i = dt.Rows.Count Then
                    checkBreakInsert = True
                ElseIf startComID <> dt.Rows(i).Item("HistoryComputerID") Then
                    checkBreakInsert = True
                ElseIf j >= maxPointInsertInOneInsertStatement Then
                    checkBreakInsert = True
                Else
                    checkBreakInsert = False
                End If
                If checkBreakInsert = True Then
                    sqlStr = groupOfHistoryIDForDeleteFromReWardPointBackup.ToString
                    sqlStr = Mid(sqlStr, 1, Len(sqlStr) - 2)
                    sqlStr = "Delete From RewardPointHistoryBackUp Where HistoryComputerID = " & CStr(startComID) & " AND " & _
                                "HistoryID IN (" & sqlStr & ") "
                    dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
                    groupOfHistoryIDForDeleteFromReWardPointBackup = New System.Text.StringBuilder
                    j = 0
                End If
                If i = dt.Rows.Count Then
                    Exit For
                End If
                startComID = dt.Rows(i).Item("HistoryComputerID")
                groupOfHistoryIDForDeleteFromReWardPointBackup.Append("'" & ReplaceSuitableStringForSQL(CStr(dt.Rows(i).Item("HistoryID"))) & "', ")
                j = j + 1
            Next
        End If

        ' The copy must run before the delete of the same range; in the other order the rows would
        ' be lost. The column list is explicit, so ShopCode, ShopName and BrandID are not carried
        ' into the backup.
        sqlStr = "Insert INTO RewardPointHistoryBackUp(HistoryID, HistoryComputerID, TransactionID, ComputerID, PointType, " & _
                    "ShopID, PointDate, ReceiptNumber, ReceiptPrice, TotalPointPrice, PreviousPoint, TotalPoint, " & _
                    "MemberID, StaffID, HistoryDateTime, InsertAtHQDateTime, Reason, BackupDateTime) " & _
                    "Select HistoryID, HistoryComputerID, TransactionID, ComputerID, PointType, ShopID, " & _
                    "PointDate, ReceiptNumber, ReceiptPrice, TotalPointPrice, PreviousPoint, TotalPoint, " & _
                    "MemberID, StaffID, HistoryDateTime, InsertAtHQDateTime, Reason, " & moveToBackUpDateTime & " " & _
                    "From RewardPointHistory Where PointDate < " & moveBeforeDateStr
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        ' Transfer rows dated before the cut-off are removed as well. The latest one's amount has
        ' already been carried into the new Transfer row.
        sqlStr = "Delete From RewardPointHistory Where PointDate < " & moveBeforeDateStr
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        ' The log row stores the cut-off, the month count as passed, the start time supplied by
        ' the caller and the server's own finish time.
        stringValue = FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, objCnn, objTrans))
        sqlStr = "Insert INTO RewardPointHistoryBackUpLog(TransferPointDate, TransferUpToMonth, BackupDateTime, " & _
                 "FinishBackUpDateTime) VALUES(" & moveBeforeDateStr & ", " & CStr(backupToMonth) & ", " & moveToBackUpDateTime & ", " & stringValue & ")"
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        sqlStr = "Drop Table If Exists TransferRewardPointMaxDate;"
        sqlStr = "Drop Table If Exists TransferRewardPoint;"


        Return Nothing

    End Function

    Public Shared Function ClearRewardPointHistoryBackup(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
        ByVal clearBeforeDate As Date, ByVal clearBackupDateTime As String) As Integer

        ' Collapses backup rows dated before the first day of clearBeforeDate's month into one
        ' opening row per member with a non-zero total, then deletes the collapsed rows. For
        ' example, clearing before 20 May uses 1 May.
        Dim comID As Integer = 0, sqlStr As String, historyID As String, dt As DataTable
        ' The opening rows are staged in batches of at most 7,500 tuples.
        Dim maxPointInsertInOneInsertStatement As Integer = 7500
        Dim i As Integer, j As Integer, stringValue As String
        clearBeforeDate = clearBeforeDate.AddDays(-clearBeforeDate.Day + 1)
        Dim clearBeforeDateStr As String = FormatDateForMySQL(clearBeforeDate)

        ' The scratch table holds one pending opening row per member, with a fresh GUID, the
        ' member and the total. Like the transfer routine's tables, it is dropped and recreated
        ' through objTrans.
        sqlStr = "Drop Table If Exists PointForClearHistoryBackup;"
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
        sqlStr = "Create Table If Not Exists PointForClearHistoryBackup (HistoryID varchar(50) NULL, " & _
                    "MemberID int Not Null, TotalPoint decimal(18,4) NOT NULL DEFAULT '0'); "
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        ' Transfer rows are left out of this sum.
        sqlStr = "Select MemberID, Sum(TotalPoint) as TotalPoint From RewardPointHistoryBackUp Where " & _
                    "PointDate < " & clearBeforeDateStr & " AND PointType NOT IN (" & _
                    CStr(PointType.Transfer) & ")  Group By MemberID "
        dt = dbUtil.List(sqlStr, objCnn, objTrans)

        comID = 0
        historyID = ""
        Dim startComID As Integer = 1
        Dim groupOfHistoryIDForInsertIntoReWardPointBackup As System.Text.StringBuilder

        groupOfHistoryIDForInsertIntoReWardPointBackup = New System.Text.StringBuilder
        j = 0
        Dim checkBreakInsert As Boolean
        ' Same one-step-past-the-end flush pattern as the transfer routine. The empty-string check
        ' skips a batch in which every total was 0, so no INSERT without values is sent.
        For i = 0 To dt.Rows.Count
            If i = 0 Then
                checkBreakInsert = False
            ElseIf i = dt.Rows.Count Then
                checkBreakInsert = True
            ElseIf j >= maxPointInsertInOneInsertStatement Then
                checkBreakInsert = True
            Else
                checkBreakInsert = False
            End If
            If checkBreakInsert = True Then
                sqlStr = groupOfHistoryIDForInsertIntoReWardPointBackup.ToString
                If sqlStr <> "" Then
                    sqlStr = Mid(sqlStr, 1, Len(sqlStr) - 2)
                    sqlStr = "Insert INTO PointForClearHistoryBackup(HistoryID, MemberID, TotalPoint) VALUES " & sqlStr
                    dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
                End If
                groupOfHistoryIDForInsertIntoReWardPointBackup = New System.Text.StringBuilder
                j = 0
            End If
            If i = dt.Rows.Count Then
                Exit For
            End If
            If IsDBNull(dt.Rows(i).Item("TotalPoint")) = True Then
                dt.Rows(i).Item("TotalPoint") = 0
            End If
            ' Members whose total is exactly 0 get no opening row.
            If dt.Rows(i).Item("TotalPoint") <> 0 Then
                historyID = GetNewPointHistoryID(dbUtil, objCnn, objTrans, comID)
                ' Example: member 42 with a total of 80.5 gives the tuple ('<new GUID>', 42,
                ' 80.5). The member and the total are concatenated straight from the row values.
                sqlStr = "('" & ReplaceSuitableStringForSQL(historyID) & "', " & dt.Rows(i).Item("MemberID") & ", " & dt.Rows(i).Item("TotalPoint") & ") "
                groupOfHistoryIDForInsertIntoReWardPointBackup.Append(sqlStr & ", ")
                j = j + 1
            End If
        Next

        ' The opening rows are dated on the cut-off itself, so the delete that follows (PointDate
        ' < cut-off) keeps them. They get HistoryComputerID 0, TransactionID 0 and StaffID 1.
        sqlStr = "Insert INTO RewardPointHistoryBackup(HistoryID, HistoryComputerID, TransactionID, ComputerID, PointType, " & _
                    " ShopID, ReceiptNumber, ReceiptPrice, TotalPointPrice, PreviousPoint, TotalPoint, PointDate, " & _
                    " MemberID, StaffID, HistoryDateTime, InsertAtHQDateTime, Reason, BackupDateTime) Select HistoryID, " & _
                    CStr(comID) & ", 0, 0, " & CStr(PointType.Clear) & ", 0, '', 0, 0, 0, TotalPoint, " & _
                    clearBeforeDateStr & ", MemberID, 1, " & clearBackupDateTime & ", " & clearBeforeDateStr & ", " & _
                    "'Initial Point After Clear Reward Point Backup', " & clearBackupDateTime & _
                    " From PointForClearHistoryBackup "
        ' PointType Clear, ShopID 0, an empty receipt and zero prices mark these rows.
        ' HistoryDateTime and BackupDateTime both take clearBackupDateTime, and InsertAtHQDateTime
        ' and PointDate both take the cut-off date.
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        sqlStr = "Delete From RewardPointHistoryBackup Where PointDate < " & clearBeforeDateStr
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        sqlStr = "Drop Table If Exists PointForClearHistoryBackup;"
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        Return Nothing

    End Function

#End Region

#Region "Function for Support function that use reset reward point to zero"

    Public Shared Function ResetRewardPointToZero_GetMemberCurrentPoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                ByVal resetMemberID As String, ByVal resetDate As Date, _
             ByRef maxTransferDate As Date) As DataTable

        ' The summed range starts at the latest TransferPointDate, because history before that
        ' date was collapsed into a Transfer row dated on it. MemberID 0 is skipped, and an empty
        ' resetMemberID covers all members.
        Dim latterThanClearBackDateStr As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(resetDate)
        Dim sqlStr As String = "Select Max(TransferPointDate) as TransferPointDate From RewardPointHistoryBackupLog "
        Dim dt As DataTable, dt1 As DataTable
        ' Reads the latest archive cut-off from the backup log. An empty log or a NULL maximum
        ' leaves maxTransferDate at Date.MinValue, which removes the lower bound below; the caller
        ' gets the same value through the ByRef parameter.
        dt1 = dbUtil.List(sqlStr, objCnn)
        If dt1.Rows.Count = 0 Then
            maxTransferDate = Date.MinValue
        Else
            If IsDBNull(dt1.Rows(0).Item("TransferPointDate")) = True Then
                maxTransferDate = Date.MinValue
            Else
                maxTransferDate = CDate(dt1.Rows(0).Item("TransferPointDate"))
            End If
        End If
        Dim whereClause As String
        If resetMemberID <> "" Then
            whereClause = " AND MemberID IN (" & resetMemberID & ") "
        Else
            whereClause = " "
        End If

        Dim resetCluse As String
        If maxTransferDate <> Date.MinValue Then
            resetCluse = " AND PointDate >= " & pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(maxTransferDate)
        Else
            resetCluse = " "
        End If


        ' Example: with a last archive on 1 March and a reset on 30 June, only rows dated from 1
        ' March to 30 June inclusive are summed for each member. This runs without a transaction.
        sqlStr = "Select MemberID, Sum(TotalPoint) as TotalPoint From RewardPointHistory Where MemberID <> 0 AND " & _
                "PointDate <= " & latterThanClearBackDateStr & resetCluse & whereClause & "Group By MemberID "
        dt = dbUtil.List(sqlStr, objCnn)
        Return dt
    End Function

    Public Shared Function ResetRewardPointToZero_InsertResetPointToRewardPointHistory(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
                ByVal resetDate As Date, ByVal resetDateTime As String, ByVal dtCurrentPoint As DataTable) As Integer

        ' For each non-zero total, writes a row whose PreviousPoint is the total and whose
        ' TotalPoint is its negative, so the member's sum becomes 0: 250 gives -250. Batches hold
        ' at most 1,000 rows. Always returns 0.
        Dim dtRewardHistoryField As DataTable = POSDBSQLFront.POSUtilSQL.GetTableInfo(dbUtil, objCnn, objTrans, "RewardPointHistory")
        Dim comID As Integer = 0, historyID As String
        Dim shopID As Integer = 1, checkBreakInsert As Boolean
        Dim startComID As Integer
        Dim i As Integer, j As Integer, stringValue As String
        Dim groupOfHistoryIDForDeleteFromReWardPointBackup As System.Text.StringBuilder
        comID = 0
        startComID = 1
        historyID = ""
        Dim groupOfHistoryIDForInsertIntoReWardPointBackup As System.Text.StringBuilder
        Dim sqlStr As String
        Dim resetCluse As String, resetDateStr As String
        Dim rtn As Integer
        ' resetCluse holds the formatted reset date, which becomes the InsertAtHQDateTime of each
        ' reset row; resetDateTime becomes the HistoryDateTime.
        resetCluse = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(resetDate)

        groupOfHistoryIDForInsertIntoReWardPointBackup = New System.Text.StringBuilder
        j = 0
        Dim maxPointInsertInOneInsertStatement As Integer = 1000
        For i = 0 To dtCurrentPoint.Rows.Count
            If i = 0 Then
                checkBreakInsert = False
            ElseIf i = dtCurrentPoint.Rows.Count Then
                checkBreakInsert = True
            ElseIf j >= maxPointInsertInOneInsertStatement Then
                checkBreakInsert = True
            Else
                checkBreakInsert = False
            End If
            If checkBreakInsert = True Then
                sqlStr = groupOfHistoryIDForInsertIntoReWardPointBackup.ToString
                ' Zero totals are skipped, so a batch can be empty; this check stops an INSERT
                ' with no values from running.
                If sqlStr <> "" Then
                    sqlStr = Mid(sqlStr, 1, Len(sqlStr) - 2)
                    rtn = InsertGroupOfRewardPointHistoryIntoDatabase(dbUtil, objCnn, objTrans, dtRewardHistoryField, sqlStr)
                End If
                groupOfHistoryIDForInsertIntoReWardPointBackup = New System.Text.StringBuilder
                j = 0
            End If
            If i = dtCurrentPoint.Rows.Count Then
                Exit For
            End If
            If IsDBNull(dtCurrentPoint.Rows(i).Item("TotalPoint")) = True Then
                ' dtCurrentPoint is the caller's own table, so a NULL total is replaced with 0 in
                ' that table as well as used here.
                dtCurrentPoint.Rows(i).Item("TotalPoint") = 0
            End If
            If dtCurrentPoint.Rows(i).Item("TotalPoint") <> 0 Then
                historyID = GetNewPointHistoryID(dbUtil, objCnn, objTrans, comID)
                ' Point type 5 is passed as a bare number, with ShopID 1, StaffID 1, an empty
                ' receipt and PointDate set to resetDate. The shop columns, when present, get
                ' empty strings and 0.
                groupOfHistoryIDForInsertIntoReWardPointBackup.Append(StringForRewardPointHistory(dtRewardHistoryField, historyID, _
                            comID, 0, 0, 5, shopID, "", 0, 0, _
                            CDec(dtCurrentPoint.Rows(i).Item("TotalPoint")), _
                            CDec(-dtCurrentPoint.Rows(i).Item("TotalPoint")), _
                            resetDate, dtCurrentPoint.Rows(i).Item("MemberID"), 1, resetDateTime, resetCluse, _
                            "Reset Member Point To 0", "", "", 0) & ", ")
                j = j + 1
            End If
        Next

        Return Nothing
    End Function

    Public Shared Function ResetRewardPointToZero_CalculatePointAfterReset(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal maxTransferDate As Date, ByVal resetDateTime As String) As Integer
        Dim sqlStr As String
        ' Rebuilds the summary for every member from history dated on or after maxTransferDate,
        ' where the latest Transfer row sits. Date.MinValue sums all history.
        sqlStr = "Delete From RewardPointSummary "
        ' The delete covers every member and runs on objTrans. A member with no history in the
        ' summed range ends up without a summary row.
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        sqlStr = "Insert INTO RewardPointSummary(MemberID, TotalPoint, UpdateDate) Select MemberID, Sum(TotalPoint), " & resetDateTime & _
                " From RewardPointHistory "
        If maxTransferDate <> Date.MinValue Then
            sqlStr = sqlStr & " Where PointDate >= " & pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(maxTransferDate) & " "
        End If
        sqlStr = sqlStr & "Group By MemberID "
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

    Public Shared Function DeleteRewardPointHistoryBackupLog(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal maxTransferDate As Date, ByVal resetDateTime As String) As Integer
        ' Runs the same statements as ResetRewardPointToZero_CalculatePointAfterReset. It rebuilds
        ' RewardPointSummary and runs nothing against RewardPointHistoryBackupLog.
        Dim sqlStr As String
        sqlStr = "Delete From RewardPointSummary "
        dbUtil.sqlExecute(sqlStr, objCnn, objTrans)

        sqlStr = "Insert INTO RewardPointSummary(MemberID, TotalPoint, UpdateDate) Select MemberID, Sum(TotalPoint), " & resetDateTime & _
                " From RewardPointHistory "
        If maxTransferDate <> Date.MinValue Then
            sqlStr = sqlStr & " Where PointDate >= " & pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(maxTransferDate) & " "
        End If
        sqlStr = sqlStr & "Group By MemberID "
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

#End Region

#Region "Function for Load Redeem Point Amount Button"

    Public Shared Function GetRedeemPaymentAmountButton(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal redeemID As Integer) As DataTable
        Dim sqlStr As String
        ' Buttons come in ButtonOrder, and ties are broken by RedeemAmount.
        sqlStr = "Select * From RedeemPointPaymentAmountButton Where RedeemID = " & CStr(redeemID) & " Order By ButtonOrder, RedeemAmount "
        Dim dt As DataTable
        ' Any query failure gives an empty table.
        Try
            dt = dbUtil.List(sqlStr, objCnn)
        Catch ex As Exception
            dt = New DataTable
        End Try
        Return dt
    End Function

#End Region

#Region "Function for Ponta Redeem"

    Public Shared Function Ponta_GetNoRewardPointHistoryForThisMember(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal saleDate As String, ByVal shopID As Integer, ByVal transID As Integer, ByVal transComID As Integer) As DataTable


        Dim sqlStr As String
        sqlStr = "Select ReferenceNo From OrderTransactionFront " & _
                    "Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(transComID)
        Dim dt As DataTable
        dt = dbUtil.List(sqlStr, objCnn, objTrans)
        ' Without a ReferenceNo (no row, NULL or empty) an empty table is returned.
        If dt.Rows.Count = 0 Then
            Return New DataTable
        End If
        If IsDBNull(dt.Rows(0).Item("ReferenceNo")) = True Then
            ' A NULL is turned into "" on the fetched row so the string test below can run on it.
            dt.Rows(0).Item("ReferenceNo") = ""
        End If
        If dt.Rows(0).Item("ReferenceNo") = "" Then
            Return New DataTable
        End If

        ' Per point type, gives the total and row count of non-zero Sale and VoidSale history on
        ' posted bills of the same day and shop that share this ReferenceNo.
        sqlStr = "Select rh.PointType, Sum(totalPoint) as TotalPoint, Count(*) as NoRow From RewardPointHistory rh, " & _
                    "OrderTransaction ot Where ot.SaleDate = " & saleDate & " AND ot.ShopID = " & CStr(shopID) & " AND " & _
                    "rh.TransactionID = ot.TransactionID AND  rh.ComputerID = ot.ComputerID AND " & _
                    "rh.PointType IN (" & CStr(PointType.Sale) & ", " & CStr(PointType.VoidSale) & ") AND  " & _
                    "ot.ReferenceNo = '" & ReplaceSuitableStringForSQL(CStr(dt.Rows(0).Item("ReferenceNo"))) & "' AND rh.TotalPoint <> 0 " & _
                    "Group By rh.PointType "
        ' Example: two Sale rows of 10 and 5 and one VoidSale row of -5 give the rows (Sale, 15,
        ' 2) and (VoidSale, -5, 1). The query runs on objTrans.
        Return dbUtil.List(sqlStr, objCnn, objTrans)
    End Function

    ''' <summary>
    ''' Writes the member into MemberDiscountID of the open bill, without objTrans. The bill is
    ''' found by its two-part key.
    ''' </summary>
    Public Shared Function UpdateMemberIDFromRedeemPayment(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal transID As Integer, ByVal transComID As Integer, ByVal memberID As Integer) As Integer
        Dim sqlStr As String
        sqlStr = "Update OrderTransactionFront Set MemberDiscountID = " & CStr(memberID) & " Where TransactionID = " & CStr(transID) & " AND " & _
                "ComputerID = " & CStr(transComID)
        Return dbUtil.sqlExecute(sqlStr, objCnn)
    End Function

    '======================================================================================================================
    ' Function for Check if InvoiceNumber is already used for redeem ------------------------------------
    Public Shared Function Ponta_GetInvoiceNumberForRedeem(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal invoiceNumber As String) As DataTable
        Dim sqlStr As String
        ' An empty result means no row with this invoice number has been stored, for example by
        ' the insert function below.
        sqlStr = "Select * From Ponta_InvoiceNumberForRedeem Where InvoiceNumber = '" & ReplaceSuitableStringForSQL(invoiceNumber) & "'"
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function Ponta_InsertInvoiceNumberForRedeem(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
                ByVal invoiceNumber As String, ByVal transID As Integer, ByVal transComID As Integer, ByVal insertDateTime As String) As Integer
        Dim sqlStr As String
        ' insertDateTime is an SQL literal inserted as is. The row links the invoice number to the
        ' bill given by transID and transComID, and the statement runs without a transaction.
        sqlStr = "Insert INTO Ponta_InvoiceNumberForRedeem(InvoiceNumber, TransactionID, ComputerID, InsertDateTime) VALUES('" & _
                ReplaceSuitableStringForSQL(invoiceNumber) & "', " & CStr(transID) & ", " & CStr(transComID) & ", " & insertDateTime & ") "

        Return dbUtil.sqlExecute(sqlStr, objCnn)
    End Function

#End Region
#Region "Box Add Member Code For Calcuate Reward Point Customer Offline"

    Public Shared Function GetOfflineMemberDataForCalculateRewardPoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal transID As Integer, ByVal transComID As Integer) As DataTable
        Dim sqlStr As String
        ' Rows with CalculateRewardStatus 99 are left out.
        sqlStr = "Select * From RewardPointTransactionOfflineMember Where TransactionID = " & CStr(transID) & _
                " AND ComputerID = " & CStr(transComID) & " AND CalculateRewardStatus <> " & CStr(99)
        ' Reads on objTrans, so rows changed earlier in the same transaction are seen.
        Return dbUtil.List(sqlStr, objCnn, objTrans)
    End Function

    Public Shared Function GetOfflineMemberData(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer) As DataTable
        Dim sqlStr As String
        ' Unlike the function above, this one includes rows with CalculateRewardStatus 99 and runs
        ' without a transaction.
        sqlStr = "Select * From RewardPointTransactionOfflineMember Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(transComID)
        Return dbUtil.List(sqlStr, objCnn)
    End Function

    Public Shared Function DeleteOfflineMemberForCalculateRewardPoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal transID As Integer, ByVal transComID As Integer) As Integer
        Dim sqlStr As String
        ' Removes every offline-member row of the bill, whatever its status.
        sqlStr = "Delete From RewardPointTransactionOfflineMember Where TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(transComID)
        Return dbUtil.sqlExecute(sqlStr, objCnn)
    End Function

    Public Shared Function InsertOfflineMemberForCalculateRewardPoint(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, _
            ByVal transID As Integer, ByVal transComID As Integer, ByVal memberCode As String, ByVal shopID As Integer, ByVal insertStaffID As Integer, _
        ByVal insertComID As Integer, ByVal insertNote As String, ByVal historyDateTime As String) As Integer
        ' Existing rows for the bill are always removed first, so a bill keeps at most one offline
        ' member. An empty memberCode only clears and then returns 0.
        DeleteOfflineMemberForCalculateRewardPoint(dbUtil, objCnn, transID, transComID)
        If memberCode <> "" Then
            Dim sqlStr As String
            ' A new row starts with ForMemberID 0, an empty RewardPointHistoryID, status Wait, a
            ' NULL InsertAtHQDateTime and AlreadyExportToHQ 0. The delete above and this insert
            ' are separate statements without a transaction.
            sqlStr = "Insert INTO RewardPointTransactionOfflineMember(TransactionID, ComputerID, MemberCode, ForMemberID, ShopID, " & _
                     "RewardPointHistoryID, CalculateRewardStatus, InsertStaffID, InsertComputerID, InsertNote, HistoryDateTime, " & _
                    "InsertAtHQDateTime, AlreadyExportToHQ) VALUES(" & CStr(transID) & ", " & CStr(transComID) & ", '" & _
                   ReplaceSuitableStringForSQL(memberCode) & "', 0, " & CStr(shopID) & ", '', " & CStr(CalculateRewardStatus.Wait) & ", " & CStr(insertStaffID) & ", " & CStr(insertComID) & ", '" & _
                   ReplaceSuitableStringForSQL(insertNote) & "', " & historyDateTime & ", NULL, 0) "
            Return dbUtil.sqlExecute(sqlStr, objCnn)
        End If
        Return Nothing
    End Function

    Public Shared Function UpdateRewardPointHistoryIDInOfflineMember(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, _
            ByVal transID As Integer, ByVal transComID As Integer, ByVal historyID As String) As Integer
        Dim sqlStr As String
        ' Sets the history ID on every offline-member row of the bill, on objTrans, and leaves
        ' CalculateRewardStatus unchanged.
        sqlStr = "Update RewardPointTransactionOfflineMember Set RewardPointHistoryID = '" & ReplaceSuitableStringForSQL(historyID) & "' Where " & _
                "TransactionID = " & CStr(transID) & " AND ComputerID = " & CStr(transComID)
        Return dbUtil.sqlExecute(sqlStr, objCnn, objTrans)
    End Function

#End Region
#Region "Function For Support Menu Redeem Expired Point For Date"

    Public Shared Function GetPointForResetRewardPointBeforeDate(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal resetPointBeforeDate As Date, _
            ByRef dtRewardHistory As DataTable) As DataTable


        Dim moveBeforeDateStr As String
        ' resetPointBeforeDate is used as given. Unlike the archive routines, it is not moved to
        ' the first of its month, and the cut-off is exclusive.
        moveBeforeDateStr = FormatDateForMySQL(resetPointBeforeDate)

        Dim resetRedeemPointType As String
        ' These scratch tables are dropped, created and filled without a transaction. Each run
        ' starts by dropping them, so leftovers from an earlier run do not carry over.
        Dim sqlStr As String = "Drop Table If Exists MinusPointForResetPointExpire;"
        dbUtil.sqlExecute(sqlStr, objCnn)
        sqlStr = "Create Table If Not Exists MinusPointForResetPointExpire(MemberID int Not Null, TotalRedeemPoint " & _
                    "decimal(18,4) NOT NULL DEFAULT '0'); "
        dbUtil.sqlExecute(sqlStr, objCnn)
        ' The negative side per member covers all dates: redeem, void redeem and void sale rows,
        ' plus type 5 rows below zero.
        resetRedeemPointType = CStr(PointType.Redeem) & ", " & CStr(PointType.VoidRedeem) & ", " & CStr(PointType.VoidSale)
        sqlStr = "Insert INTO MinusPointForResetPointExpire(MemberID, TotalRedeemPoint) Select MemberID, Sum(TotalPoint) as TotalPoint " & _
            "From RewardPointHistory Where (PointType IN (" & resetRedeemPointType & ") OR (PointType = " & _
            CStr(5) & " AND " & "TotalPoint < 0 )) Group By MemberID "
        dbUtil.sqlExecute(sqlStr, objCnn)

        sqlStr = "Drop Table If Exists SummaryRewardBeforeDatePointForResetPointExpire;"
        dbUtil.sqlExecute(sqlStr, objCnn)
        sqlStr = "Create Table If Not Exists SummaryRewardBeforeDatePointForResetPointExpire(MemberID int Not Null, " & _
                "TotalPoint decimal(18,4) NOT NULL DEFAULT '0'); "
        dbUtil.sqlExecute(sqlStr, objCnn)
        ' The positive side: Sale rows dated before the cut-off.
        sqlStr = "Insert INTO SummaryRewardBeforeDatePointForResetPointExpire(MemberID, TotalPoint) " & _
                        "Select MemberID, Sum(TotalPoint) as TotalPoint From RewardPointHistory " & _
                        "Where PointDate < " & moveBeforeDateStr & " AND PointType = " & CStr(PointType.Sale) & " " & _
                        "Group By MemberID "
        dbUtil.sqlExecute(sqlStr, objCnn)

        sqlStr = "Drop Table If Exists MemberForResetPointExpire;"
        dbUtil.sqlExecute(sqlStr, objCnn)
        sqlStr = "Create Table If Not Exists MemberForResetPointExpire(MemberID int Not Null, TotalForRedeemPoint decimal(18,4) NULL); "
        dbUtil.sqlExecute(sqlStr, objCnn)
        ' A member is kept when there is no negative side, or when the sum is still above zero.
        ' For example, 500 earned before the date with -300 used gives 200 and the member stays;
        ' with -600 the member drops out.
        sqlStr = "Insert INTO MemberForResetPointExpire(MemberID, TotalForRedeemPoint) " & _
                    "Select s.MemberID, r.TotalRedeemPoint From SummaryRewardBeforeDatePointForResetPointExpire s " & _
                    "LEFT OUTER JOIN MinusPointForResetPointExpire r ON s.MemberID = r.MemberID Where " & _
                    "(r.MemberID IS NULL) OR ((s.TotalPoint + r.TotalRedeemPoint) > 0) "
        dbUtil.sqlExecute(sqlStr, objCnn)

        ' LEFT JOIN, so TotalPoint is NULL for a member without a summary row.
        sqlStr = "Select m.*, rs.TotalPoint From MemberForResetPointExpire m LEFT OUTER JOIN RewardPointSummary rs ON m.MemberID =" & _
                    "rs.MemberID  Order By m.MemberID "
        Dim dt As DataTable
        ' m.* brings MemberID and TotalForRedeemPoint, and the latter is NULL for a member who has
        ' no negative-side rows.
        dt = dbUtil.List(sqlStr, objCnn)

        ' Their Sale rows before the cut-off, oldest InsertAtHQDateTime first within each member.
        sqlStr = "Select rh.* From RewardPointHistory rh, MemberForResetPointExpire m Where " & _
                    "rh.MemberID = m.MemberID AND rh.PointType = " & CStr(PointType.Sale) & " AND " & _
                    "rh.PointDate < " & moveBeforeDateStr & " Order By rh.MemberID, rh.InsertAtHQDateTime "
        dtRewardHistory = dbUtil.List(sqlStr, objCnn)

        ' The scratch tables are dropped only after both results are in memory. If a query fails
        ' earlier, they stay until the next run drops and recreates them.
        sqlStr = "Drop Table If Exists MinusPointForResetPointExpire;"
        dbUtil.sqlExecute(sqlStr, objCnn)
        sqlStr = "Drop Table If Exists SummaryRewardBeforeDatePointForResetPointExpire;"
        dbUtil.sqlExecute(sqlStr, objCnn)
        sqlStr = "Drop Table If Exists MemberForResetPointExpire;"
        dbUtil.sqlExecute(sqlStr, objCnn)

        Return dt
    End Function

#End Region

#Region "iNetLoga"

    Public Shared Function GetLogaMemberLink(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal objTrans As MySqlTransaction, ByVal memberID As Integer) As DataTable
        Dim sqlStr As String = "Select * From iNetLoga_MemberLink Where MemberID = " & CStr(memberID)
        ' Any query failure gives an empty table instead of an error; the overload below does the
        ' same without a transaction.
        Try
            Return dbUtil.List(sqlStr, objCnn, objTrans)
        Catch ex As Exception
            Return New DataTable
        End Try

    End Function


    Public Shared Function GetLogaMemberLink(ByVal dbUtil As CDBUtil, ByVal objCnn As MySqlConnection, ByVal memberID As Integer) As DataTable
        Dim sqlStr As String = "Select * From iNetLoga_MemberLink Where MemberID = " & CStr(memberID)
        Try
            Return dbUtil.List(sqlStr, objCnn)
        Catch ex As Exception
            Return New DataTable
        End Try
    End Function

#End Region
End Class
