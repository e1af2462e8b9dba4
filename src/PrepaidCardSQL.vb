' Builds and runs MySQL statements for prepaid cards: card records in PrepaidCardInfo, the balance
' log in PrepaidCardHistory and PrepaidCard_MoveHistory, topup and refund records, and the order
' tables that carry topup lines. Every method is Shared and takes a CDBUtil plus an open
' connection. Most methods that change data also take a MySqlTransaction, so a caller can commit a
' balance update, its history row and related detail rows together. Values are concatenated into
' the SQL text: String values pass through ReplaceSuitableStringForSQL and are wrapped in single
' quotes, while Date values go through FormatDateForMySQL. Date-time arguments typed as String are
' placed unquoted, so callers must pass complete SQL expressions. Rows meant for head office start
' with AlreadyExportToHQ = 0, several updates reset it to 0, and
' GetPrepaidCardInfoAndHistoryForSendDataToHQ reads only rows still at 0.
Imports pRoMiSeUtil.pRoMiSeUtil

Friend Class PrepaidCardSQL
    Public Shared Function GetNewPrepaidHistoryID(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal comID As Integer) As String
        ' The ID comes from POSUtilSQL.CreateNewGUID and not from a database query, so the method
        ' does not need to read the table and the ID is a string. That string is later quoted into
        ' HistoryID and PrepaidCard_MoveHistory.HistoryID.
        Return POSDBSQLFront.POSUtilSQL.CreateNewGUID
    End Function
    Public Shared Function InsertPrepaidHistoryIntoDatabase(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
ByVal historyComID As Integer, ByVal cardID As Integer, ByVal cardProductLevelID As Integer, ByVal prepaidType As Integer, _
ByVal amount As Decimal, ByVal previousAmount As Decimal, _
ByVal transID As Integer, ByVal comID As Integer, ByVal orderID As Integer, _
ByVal shopID As Integer, ByVal shopCode As String, ByVal shopName As String, ByVal receiptNo As String, ByVal prepaidDate As Date, ByVal memberID As Integer, _
ByVal staffID As Integer, ByVal prepaidComment As String, ByVal historyDateTime As String _
) As String
        ' Writes a single history row by building one VALUES tuple and handing it to the batch
        ' insert. The row count from the insert is discarded. The caller gets back the generated
        ' history ID so it can refer to the row later, for example in
        ' UpdatePrepaidTypeInPrepaidCardHistory.
        Dim groupOfHistory As String = ""
        Dim historyID As String
        historyID = GetNewPrepaidHistoryID(dbUtil, objCnn, objTrans, historyComID)
        ' historyDateTime is passed twice, so the new row gets the same value in both
        ' HistoryDateTime and InsertAtHQDateTime.
        groupOfHistory = StringForPrepaidHistory(historyID, historyComID, cardID, _
cardProductLevelID, prepaidType, amount, previousAmount, _
transID, comID, orderID, shopID, shopCode, shopName, receiptNo, prepaidDate, memberID, _
staffID, prepaidComment, historyDateTime, historyDateTime)

        InsertGroupOfPrepaidCardHistoryIntoDatabase(dbUtil, objCnn, objTrans, groupOfHistory)
        Return historyID
    End Function
    ''' <summary>
    ''' groupOfHistory is one or more tuples from StringForPrepaidHistory, joined with commas, so
    ''' several history rows can go in with a single INSERT. At least one tuple is required, because
    ''' nothing else follows VALUES in the statement. The method returns the count reported by
    ''' dbUtil.sqlExecute.
    ''' </summary>
    Private Shared Function InsertGroupOfPrepaidCardHistoryIntoDatabase(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal groupOfHistory As String) As Integer
        'Insert batch into PrepaidCardHistory
        Dim affectedRows As Integer
        Dim strSQL As String
        ' This column order must match the value order produced by StringForPrepaidHistory
        ' exactly. In particular PrepaidDate comes before ReceiptNumber, shopID lands in
        ' InsertProductLevelID, and the last column, AlreadyExportToHQ, is filled by the literal 0
        ' at the end of each tuple.
        strSQL = "Insert INTO PrepaidCardHistory(HistoryID, HistoryComputerID, CardID, ProductLevelID, PrepaidType, Amount, PreviousAmount, PrepaidDate, ReceiptNumber, TransactionID, ComputerID, OrderID, MemberID, StaffID, PrepaidComment, InsertProductLevelID, ShopCode, ShopName, HistoryDateTime, InsertAtHQDateTime, AlreadyExportToHQ)VALUES" & groupOfHistory
        affectedRows = dbUtil.sqlExecute(strSQL, objCnn, objTrans)
        Return affectedRows
    End Function
    Public Shared Function StringForPrepaidHistory(ByVal historyID As String, ByVal historyComID As Integer, ByVal cardID As Integer, _
ByVal cardProductLevelID As Integer, ByVal prepaidType As Integer, _
ByVal amount As Decimal, ByVal previousAmount As Decimal, _
ByVal transID As Integer, ByVal comID As Integer, ByVal orderID As Integer, _
ByVal shopID As Integer, ByVal shopCode As String, ByVal shopName As String, ByVal receiptNo As String, ByVal prepaidDate As Date, ByVal memberID As Integer, _
ByVal staffID As Integer, ByVal comment As String, ByVal historyDateTime As String, ByVal insertAtHQDateTime As String) As String
        ' Builds one parenthesised VALUES tuple in the column order of
        ' InsertGroupOfPrepaidCardHistoryIntoDatabase. Only historyID, receiptNo, comment,
        ' shopCode and shopName are quoted. Numbers are concatenated as text, and historyDateTime
        ' and insertAtHQDateTime go in raw. For example, historyID "abc", historyComID 3 and
        ' cardID 10 start the tuple as ('abc', 3, 10, ... and every tuple ends with , 0 ) so each
        ' row starts as not yet exported.
        StringForPrepaidHistory = "('" & _
                ReplaceSuitableStringForSQL(historyID) & "', " & _
                historyComID & ", " & _
                cardID & ", " & _
                cardProductLevelID & ", " & _
                prepaidType & ", " & _
                amount & ", " & _
                previousAmount & ", " & _
                FormatDateForMySQL(prepaidDate) & ", '" & _
                ReplaceSuitableStringForSQL(receiptNo) & "', " & _
                transID & ", " & _
                comID & ", " & _
                orderID & ", " & _
                memberID & ", " & _
                staffID & ", '" & _
                ReplaceSuitableStringForSQL(comment) & "', " & _
                shopID & ", '" & _
                ReplaceSuitableStringForSQL(shopCode) & "', '" & _
                ReplaceSuitableStringForSQL(shopName) & "', " & _
                historyDateTime & ", " & _
                insertAtHQDateTime & ", 0 )"
    End Function
    ''' <summary>
    ''' Returns the next card number within one product level as MAX(CardID) + 1. Card IDs are
    ''' therefore only unique per ProductLevelID, which is why every lookup and update here keys on
    ''' both columns. For example, existing IDs 1, 2 and 5 give 6.
    ''' </summary>
    Public Shared Function GetNewPrepaidCardID(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal cardProductLevelID As Integer) As Integer
        Dim strSQL As String
        Dim dtList As DataTable
        strSQL = "Select Max(CardID) as MaxCardID From PrepaidCardInfo Where ProductLevelID = " & cardProductLevelID
        dtList = dbUtil.List(strSQL, objCnn, objTrans)
        ' MAX over no rows returns one row holding NULL, and the IsDBNull branch below turns that
        ' into 1. This empty-table check covers a List result with no rows at all.
        If dtList.Rows.Count = 0 Then
            Return 1
        Else
            If IsDBNull(dtList.Rows(0)("MaxCardID")) Then
                Return 1
            Else
                ' The cell is an Object, so the + 1 is late-bound, and the sum is converted to
                ' Integer on return.
                Return dtList.Rows(0)("MaxCardID") + 1
            End If
        End If
    End Function
    Public Shared Function InsertNewPrepaidCardInfo(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
ByVal cardID As Integer, ByVal cardProductLevelID As Integer, _
ByVal cardNo As String, ByVal currentAmount As Decimal, ByVal depositAmount As Decimal, ByVal memberID As Integer, _
ByVal expireDate As String, ByVal updateDate As String, ByVal insertStaffID As Integer) As Integer
        Dim strSQL As String
        ' A new card is written as Activated = 1, Deleted = 0 and MemberOrStaff = 0. updateDate
        ' fills both CreateDate and UpdateDate. expireDate and updateDate are concatenated without
        ' quotes. The method returns the row count from dbUtil.sqlExecute.
        strSQL = "Insert INTO PrepaidCardInfo(CardID, ProductLevelID, CardNo, Activated, Deleted, CurrentAmountMoney, DepositMoney, " & _
 " MemberOrStaff, MemberID, ExpireDate, CreateDate, UpdateDate, CreateStaffID" & _
") VALUES(" & cardID & ", " & cardProductLevelID & ", '" & ReplaceSuitableStringForSQL(cardNo) & "', 1" & _
", 0, " & currentAmount & ", " & depositAmount & ", 0, " & memberID & ", " & expireDate & ", " & updateDate & ", " & updateDate & ", " & insertStaffID & ") "
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    Public Shared Function UpdatePrepaidCardAmountAndExpireDate(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal cardID As Integer, _
ByVal cardProductLevelID As Integer, ByVal currentAmount As Decimal, ByVal expireDate As String, ByVal updateDate As String) As Integer
        Dim strSQL As String
        ' CurrentAmountMoney is set to the given absolute value and not incremented, so the caller
        ' must compute the new balance first. A matching history row is written separately through
        ' InsertPrepaidHistoryIntoDatabase.
        strSQL = "Update PrepaidCardInfo Set CurrentAmountMoney = " & currentAmount & _
            ", ExpireDate = " & expireDate & ", UpdateDate = " & updateDate & " Where CardID = " & _
            cardID & " AND ProductLevelID = " & cardProductLevelID
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    Public Shared Function UpdatePrepaidCardAmount(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal cardID As Integer, _
ByVal cardProductLevelID As Integer, ByVal currentAmount As Decimal, ByVal updateDate As String) As Integer
        Dim strSQL As String
        ' Same as UpdatePrepaidCardAmountAndExpireDate except that ExpireDate is left unchanged.
        strSQL = "Update PrepaidCardInfo Set CurrentAmountMoney = " & currentAmount & _
            ", UpdateDate = " & updateDate & " Where CardID = " & cardID & " AND ProductLevelID = " & cardProductLevelID
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    Public Shared Function DeletePrepaidCardInfo(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal cardID As Integer, _
ByVal cardProductLevelID As Integer, ByVal updateDate As String) As Integer
        Dim strSQL As String
        ' A soft delete: the row stays, with its balance zeroed and Deleted = 1. Lookups by CardID
        ' and ProductLevelID still return it, but the CardNo and MemberID lookups filter on
        ' Deleted = 0 and skip it.
        strSQL = "Update PrepaidCardInfo Set CurrentAmountMoney = 0, Deleted = 1, UpdateDate = " & updateDate & " Where CardID = " & cardID & " AND ProductLevelID = " & cardProductLevelID
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function

    Public Shared Function UpdatePrepaidCardExpireDate(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal cardID As Integer, _
ByVal cardProductLevelID As Integer, ByVal expireDate As String, ByVal updateDate As String) As Integer
        Dim strSQL As String
        ' Changes only the expiry and the update stamp. Both values are raw SQL expressions
        ' supplied by the caller.
        strSQL = "Update PrepaidCardInfo Set ExpireDate = " & expireDate & ", UpdateDate = " & _
            updateDate & " Where CardID = " & cardID & " AND ProductLevelID = " & cardProductLevelID
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function

    Public Shared Function GetPrepaidCardInfo(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal cardID As Integer, _
ByVal cardProductLevelID As Integer) As DataTable
        Dim strSQL As String
        ' Looks up by the composite key inside the caller's transaction, so changes not yet
        ' committed in that transaction are visible. Deleted cards are not filtered out.
        strSQL = "Select * From PrepaidCardInfo Where CardID = " & cardID & " AND ProductLevelID = " & cardProductLevelID
        Return dbUtil.List(strSQL, objCnn, objTrans)
    End Function
    Public Shared Function GetPrepaidCardInfo(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal cardID As Integer, _
    ByVal cardProductLevelID As Integer) As DataTable
        Dim strSQL As String
        ' Same composite-key lookup, run on the connection without a transaction.
        strSQL = "Select * From PrepaidCardInfo Where CardID = " & cardID & " AND ProductLevelID = " & cardProductLevelID
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function GetPrepaidCardInfo(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal cardNo As String) As DataTable
        Dim strSQL As String
        ' A lookup by card number returns only cards not marked Deleted, so a number freed by
        ' DeletePrepaidCardInfo finds nothing here.
        strSQL = "Select * From PrepaidCardInfo Where CardNo = '" & ReplaceSuitableStringForSQL(cardNo) & "' " & _
            " AND Deleted = 0 "
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function GetPrepaidCardInfo(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal cardNo As String) As DataTable
        Dim strSQL As String
        ' Same card-number lookup, run inside the caller's transaction.
        strSQL = "Select * From PrepaidCardInfo Where CardNo = '" & ReplaceSuitableStringForSQL(cardNo) & "' " & _
            " AND Deleted = 0 "
        Return dbUtil.List(strSQL, objCnn, objTrans)
    End Function
    ''' <summary>
    ''' cardID and cardProductLevelID are parallel arrays: element i of each forms one key, and the
    ''' second array must be at least as long as the first. The history table comes back through the
    ''' ByRef dtPrepaidHistory, and the card rows are the return value.
    ''' </summary>
    Public Shared Function GetPrepaidCardInfoAndHistoryForSendDataToHQ(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
ByVal cardID() As Integer, ByVal cardProductLevelID() As Integer, ByRef dtPrepaidHistory As DataTable) As DataTable
        Dim strSQL As String, strCondition As String = ""
        Dim intAryCount As Integer
        For intAryCount = 0 To cardID.Length - 1
            ' Each pair adds "(CardID = x AND ProductLevelID = y) OR ". For the keys (5,1) and
            ' (7,2) the text ends in "... = 2) OR ".
            strCondition = strCondition & "(CardID = " & cardID(intAryCount) & " AND ProductLevelID = " & cardProductLevelID(intAryCount) & ") OR "
        Next
        If strCondition = "" Then
            ' With empty arrays, the condition becomes CardID = -1 so both SELECTs still parse and
            ' return only rows with that CardID.
            strCondition = "CardID = -1 "
        Else
            ' Mid keeps the first Len - 3 characters, which drops the final "OR " and leaves a
            ' trailing space before the closing parenthesis.
            strCondition = Mid(strCondition, 1, Len(strCondition) - 3)
        End If
        ' Only history rows not yet sent to head office are returned. They are ordered by key and
        ' then by time, so each card's movements come out in sequence.
        strSQL = "Select * From PrepaidCardHistory Where (" & strCondition & ") AND AlreadyExportToHQ = 0 Order By ProductLevelID, CardID, HistoryDateTime "
        dtPrepaidHistory = dbUtil.List(strSQL, objCnn)
        ' Card rows are returned whatever their AlreadyExportToHQ or Deleted state, in the same
        ' key order as the history.
        strSQL = "Select * From PrepaidCardInfo Where " & strCondition & " Order By ProductLevelID, CardID "
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function GetPrepaidCardInfoFromMember(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal memberID As Integer) As DataTable
        Dim strSQL As String
        ' Lists all of one member's cards, leaving out soft-deleted ones.
        strSQL = "Select * From PrepaidCardInfo Where MemberID = " & memberID & " AND Deleted = 0 "
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function GetPrepaidCardProductInfoFromOrderDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, ByVal isFromTempTable As Boolean) As DataTable
        Dim strSQL As String, strOrderDetail As String
        ' isFromTempTable selects which order-detail table is joined: OrderDetailFront or
        ' OrderDetail.
        If isFromTempTable Then
            strOrderDetail = "OrderDetailFront"
        Else
            strOrderDetail = "OrderDetail"
        End If
        ' The join in the WHERE clause keeps only order lines whose ProductID has a
        ' ProductPrepaidSetting row. Lines with ProductID 0 are excluded. Each row combines the
        ' order line's amount and status with all prepaid-setting columns, ordered by
        ' OrderDetailID.
        strSQL = "Select od.TransactionID, od.ComputerID, od.OrderDetailID, od.Amount, od.OrderStatusID, p.* From ProductPrepaidSetting p, " & _
            strOrderDetail & " od Where od.TransactionID = " & transID & " AND od.ComputerID = " & transComID & _
            " AND od.ProductID <> 0 AND  od.ProductID = p.ProductID Order By od.OrderDetailID "
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function GetProductPrepaidDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal productID As Integer) As DataTable
        Dim strSQL As String
        ' The productID argument is compared with ProductPrepaidID, not with ProductID.
        strSQL = "Select * From ProductPrepaidSetting Where ProductPrepaidID = " & productID
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function UpdateCardIDInOrderPrepaidTopupInfoFront(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal transID As Integer, ByVal transComID As Integer, ByVal orderID As Integer, _
ByVal cardID As Integer, ByVal cardProductLevelID As Integer) As Integer
        Dim strSQL As String
        ' Links one topup line, keyed by transaction, computer and OrderDetailID, to the card it
        ' credits. GetTopupInfoFromOrderPrepaidTopupInfo can then join it to PrepaidCardInfo.
        strSQL = "Update OrderPrepaidTopupInfoFront Set CardID = " & cardID & ", CardProductLevelID = " & cardProductLevelID & _
            " Where TransactionID = " & transID & " AND ComputerID = " & transComID & " AND OrderDetailID = " & orderID
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    Public Shared Function GetTopupInfoFromOrderPrepaidTopupInfo(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal transID As Integer, ByVal transComID As Integer) As DataTable
        Dim strSQL As String, strOrderStatus As String, strWhere As String
        ' The ForSystemType filter is added only when that column exists in
        ' OrderPrepaidTopupInfoFront, so the same query runs against tables with or without it.
        If POSDBSQLFront.POSUtilSQL.IsFieldNameExist(dbUtil, objCnn, objTrans, "OrderPrepaidTopupInfoFront", "ForSystemType") = True Then
            strWhere = " AND oti.ForSystemType = " & 0
        Else
            strWhere = " "
        End If
        ' Only order lines whose OrderStatusID is 2, 1 or 5 are included. The same list is used in
        ' ClearOrderPrepaidTopupInfoWithNoOrderDetail.
        strOrderStatus = 2 & ", " & 1 & ", " & 5
        ' The LEFT JOIN to PrepaidCardInfo leaves CurrentAmountMoney NULL for topup lines not yet
        ' linked to an existing card. AlreadyProcess is a constant 0 column that the caller can
        ' update in the DataTable. Rows are grouped by card number through the ORDER BY.
        strSQL = "Select oti.*, pc.CurrentAmountMoney, 0 as AlreadyProcess From OrderDetailFront od INNER JOIN OrderPrepaidTopupInfoFront oti ON " & _
            " oti.TransactionID = od.TransactionID AND oti.ComputerID = od.ComputerID AND oti.OrderDetailID = od.OrderDetailID " & _
            " LEFT OUTER JOIN PrepaidCardInfo pc ON " & _
            " oti.CardID = pc.CardID AND oti.CardProductLevelID = pc.ProductLevelID Where oti.TransactionID = " & transID & " AND oti.ComputerID = " & transComID & _
            " AND od.OrderStatusID IN (" & strOrderStatus & ") " & strWhere & " Order By oti.CardNo, oti.OrderDetailID "
        Return dbUtil.List(strSQL, objCnn, objTrans)
    End Function
    ''' <summary>
    ''' Removes topup rows in OrderPrepaidTopupInfoFront that no longer have a matching order line
    ''' in the accepted statuses. It lists them first and then deletes them one by one inside the
    ''' caller's transaction.
    ''' </summary>
    Public Shared Function ClearOrderPrepaidTopupInfoWithNoOrderDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction) As Integer
        Dim strSQL As String, strOrderStatus As String, dtList As DataTable
        Dim intCount As Integer
        strOrderStatus = 2 & ", " & 1 & ", " & 5
        ' The status test sits in the ON clause, not in WHERE. A topup row whose order line exists
        ' but has another status still gets NULL on the right side and counts as orphaned.
        strSQL = "Select ot.TransactionID, ot.ComputerID, ot.OrderDetailID From OrderPrepaidTopupInfoFront ot " & _
            "LEFT OUTER JOIN OrderDetailFront od ON " & _
            " ot.TransactionID = od.TransactionID AND ot.ComputerID = od.ComputerID AND ot.OrderDetailID = od.OrderDetailID AND " & _
            " od.OrderStatusID IN (" & strOrderStatus & ") Where od.OrderDetailID IS NULL "
        dtList = dbUtil.List(strSQL, objCnn, objTrans)
        For intCount = 0 To dtList.Rows.Count - 1
            ' Each delete uses the full key of the listed row, so only that topup line is removed.
            strSQL = "Delete From OrderPrepaidTopupInfoFront Where TransactionID = " & dtList.Rows(intCount)("TransactionID") & _
                " AND ComputerID = " & dtList.Rows(intCount)("ComputerID") & _
                " AND " & _
                " OrderDetailID = " & dtList.Rows(intCount)("OrderDetailID")
            dbUtil.sqlExecute(strSQL, objCnn, objTrans)
        Next
    End Function
    ''' <summary>
    ''' Produces one line per card and prepaid type for a transaction's receipt. Amount is summed,
    ''' the latest HistoryDateTime is kept, and distinct comments are joined by Group_Concat. The
    ''' card's current balance and expiry are added for printing. groupOfPrepaidType is a
    ''' comma-separated list such as "1, 2", placed raw inside IN ( ).
    ''' </summary>
    Public Shared Function GetPrepaidCardHistoryForPrintReceipt(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal transID As Integer, _
ByVal transComID As Integer, ByVal groupOfPrepaidType As String) As DataTable
        Dim strSQL As String
        strSQL = "Select p.CardNo, ph.CardID, ph.ProductLevelID, ph.PrepaidType, p.ExpireDate, p.CurrentAmountMoney, " & _
            " Sum(Amount) as Amount, Max(HistoryDateTime) as HistoryDateTime, Group_Concat(Distinct ph.PrepaidComment) as PrepaidComment From PrepaidCardHistory ph, PrepaidCardInfo p Where " & _
        "ph.TransactionID = " & transID & " AND ph.ComputerID = " & transComID & _
            " AND ph.CardID = p.CardID AND " & _
            " ph.ProductLevelID = p.ProductLevelID AND ph.PrepaidType IN (" & groupOfPrepaidType & ") Group By p.CardNo, ph.CardID, ph.ProductLevelID, ph.PrepaidType, p.CurrentAmountMoney, p.ExpireDate " & _
            " Order By PrepaidType, HistoryDateTime "
        Return dbUtil.List(strSQL, objCnn)
    End Function

    Public Shared Function GetPrepaidCardHistory(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal transID As Integer, _
ByVal transComID As Integer, ByVal groupOfPrepaidType As String) As DataTable
        Dim strSQL As String
        ' Returns every history row of the transaction for the listed types, plus an
        ' AlreadyProcess column fixed at 0 for the caller to mark.
        strSQL = "Select ph.*, 0 as AlreadyProcess From PrepaidCardHistory ph Where TransactionID = " & transID & _
        " AND ComputerID = " & transComID & " AND PrepaidType IN (" & groupOfPrepaidType & ") "
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function GetPrepaidCardHistory(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal transID As Integer, _
ByVal transComID As Integer, ByVal groupOfPrepaidType As String) As DataTable
        Dim strSQL As String
        ' Same query as the overload above, run inside the caller's transaction.
        strSQL = "Select ph.*, 0 as AlreadyProcess From PrepaidCardHistory ph Where TransactionID = " & transID & _
        " AND ComputerID = " & transComID & " AND PrepaidType IN (" & groupOfPrepaidType & ") "
        Return dbUtil.List(strSQL, objCnn, objTrans)
    End Function
    ''' <summary>
    ''' Records a balance move from one card to another in PrepaidCard_MoveHistory. The history ID
    ''' comes from GetNewPrepaidHistoryID, as for PrepaidCardHistory. historyDateTime fills both
    ''' HistoryDateTime and InsertAtHQDateTime, and shopID fills InsertAtProductLevelID. The row
    ''' count is discarded and the new ID is returned.
    ''' </summary>
    Public Shared Function InsertPrepaidMoveCardHistoryIntoDatabase(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
ByVal historyComID As Integer, ByVal cardID As Integer, ByVal cardProductLevelID As Integer, ByVal currentPrepaidAmount As Decimal, _
ByVal toCardID As Integer, ByVal toCardProductLevelID As Integer, ByVal toAmount As Decimal, ByVal newPrepaidAmount As Decimal, _
ByVal moveDate As Date, ByVal moveCardType As Integer, ByVal shopID As Integer, ByVal shopCode As String, ByVal shopName As String, ByVal staffID As Integer, ByVal moveReason As String, ByVal historyDateTime As String) As String
        Dim historyID As String, strSQL As String
        historyID = GetNewPrepaidHistoryID(dbUtil, objCnn, objTrans, historyComID)
        strSQL = "Insert INTO PrepaidCard_MoveHistory(HistoryID, HistoryComputerID, CardID, ProductLevelID, " & _
        "PrepaidAmount, ToCardID, ToProductLevelID, ToAmount, NewPrepaidAmount, MoveDate, MoveCardType, StaffID, MoveReason, " & _
        "InsertAtProductLevelID, ShopCode, ShopName, HistoryDateTime, InsertAtHQDateTime, AlreadyExportToHQ)VALUES " & _
        "('" & ReplaceSuitableStringForSQL(historyID) & "', " & historyComID & ", " & _
        cardID & ", " & cardProductLevelID & ", " & currentPrepaidAmount & ", " & toCardID & ", " & toCardProductLevelID & ", " & _
        toAmount & ", " & _
        newPrepaidAmount & ", " & FormatDateForMySQL(moveDate) & ", " & moveCardType & ", " & _
        staffID & ", '" & ReplaceSuitableStringForSQL(moveReason) & "', " & _
        shopID & ", '" & ReplaceSuitableStringForSQL(shopCode) & "', '" & ReplaceSuitableStringForSQL(shopName) & "', " & _
        historyDateTime & ", " & historyDateTime & ", 0 )"
        dbUtil.sqlExecute(strSQL, objCnn, objTrans)
        Return historyID
    End Function
    Public Shared Function UpdateOldCardIDInPrepaidCardInfo(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal cardID As Integer, _
ByVal cardProductLevelID As Integer, ByVal oldCardID As Integer, ByVal oldCardProductLevelID As Integer, ByVal oldCardNo As String, ByVal updateDate As String) As String
        Dim strSQL As String
        ' Records on the current card which card it replaced, by ID, product level and number. The
        ' return type is String, so the row count from sqlExecute is returned as text.
        strSQL = "Update PrepaidCardInfo Set OldCardID = " & oldCardID & ", OldProductLevelID = " & oldCardProductLevelID & ", OldCardNo = '" & _
            ReplaceSuitableStringForSQL(oldCardNo) & "', UpdateDate = " & updateDate & _
        " Where CardID = " & cardID & " AND ProductLevelID = " & cardProductLevelID
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    Public Shared Function UpdateReceiptNoAndPaidStaffInPrepaidPointHistory(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, _
ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
ByVal transID As Integer, ByVal transComID As Integer, ByVal prepaidType As String, ByVal receiptNo As String, ByVal paidStaffID As Integer) As Integer
        Dim strSQL As String
        ' Updates every history row of the transaction whose type is in the raw prepaidType list,
        ' and resets AlreadyExportToHQ to 0. The changed rows are then picked up again by
        ' GetPrepaidCardInfoAndHistoryForSendDataToHQ.
        strSQL = "Update PrepaidCardHistory Set ReceiptNumber = '" & ReplaceSuitableStringForSQL(receiptNo) & "'" & _
            ", StaffID = " & paidStaffID & ", AlreadyExportToHQ = 0 Where TransactionID = " & transID & _
        " AND ComputerID = " & transComID & _
        " AND PrepaidType IN (" & prepaidType & ") "
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    ''' <summary>
    ''' Uses the OrderID column of history rows with PrepaidType 2 or 6 as a per-card sequence
    ''' within one transaction, and returns MAX + 1. For example, existing OrderIDs 1 and 2 give 3.
    ''' When no such rows exist, MAX yields NULL and the result is 1.
    ''' </summary>
    Public Shared Function GetNewPrepaidCardPayIDForPayment(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
ByVal cardID As Integer, ByVal cardProductLevelID As Integer) As Integer
        Dim strSQL As String
        Dim dtList As DataTable
        strSQL = "Select Max(OrderID) as MaxCardPayID From PrepaidCardHistory Where " & _
        "ProductLevelID = " & cardProductLevelID & " AND CardID = " & cardID & _
        " AND TransactionID = " & transID & " AND  ComputerID = " & transComID & _
        " AND PrepaidType IN (" & 2 & ", " & 6 & ") "
        dtList = dbUtil.List(strSQL, objCnn)
        If dtList.Rows.Count = 0 Then
            Return 1
        Else
            If IsDBNull(dtList.Rows(0)("MaxCardPayID")) Then
                Return 1
            Else
                Return dtList.Rows(0)("MaxCardPayID") + 1
            End If
        End If
    End Function
    Public Shared Function GetPrepaidCardHistoryForPayment(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal transID As Integer, _
ByVal transComID As Integer, ByVal cardID As Integer, ByVal cardProductLevelID As Integer, ByVal cardPayID As Integer, ByVal prepaidType As Integer) As DataTable
        Dim strSQL As String
        ' Finds the history rows for one card and one pay sequence number, where cardPayID is
        ' matched against OrderID, as assigned by GetNewPrepaidCardPayIDForPayment.
        strSQL = "Select ph.* From PrepaidCardHistory ph Where TransactionID = " & transID & _
        " AND ComputerID = " & transComID & _
            " AND PrepaidType = " & prepaidType & _
            " AND  CardID = " & cardID & " AND ProductLevelID = " & cardProductLevelID & _
        " AND OrderID = " & cardPayID
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function UpdatePrepaidTypeInPrepaidCardHistory(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal historyID As String, _
        ByVal historyComID As Integer, ByVal newPrepaidType As Integer, ByVal updateDate As String) As Integer
        Dim strSQL As String
        ' Changes the type of one history row, identified by HistoryID and HistoryComputerID, and
        ' sets HistoryDateTime to updateDate. It also resets AlreadyExportToHQ so head office
        ' receives the change.
        strSQL = "Update PrepaidCardHistory Set PrepaidType = " & newPrepaidType & ", HistoryDateTime = " & updateDate & ", AlreadyExportToHQ = 0" & _
            " Where HistoryID = '" & _
            ReplaceSuitableStringForSQL(historyID) & "' AND HistoryComputerID = " & historyComID
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    Public Shared Function SetOnlineStatusInPrepaidCardInfo(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal cardID As Integer, _
ByVal cardProductLevelID As Integer, ByVal onlineStatus As Integer) As Integer
        Dim strSQL As String
        ' Runs on the connection without a transaction, so the status change is not tied to any
        ' caller's transaction.
        strSQL = "Update PrepaidCardInfo Set OnlineStatus = " & onlineStatus & " Where CardID = " & cardID & " AND ProductLevelID = " & cardProductLevelID
        Return dbUtil.sqlExecute(strSQL, objCnn)
    End Function
    Public Shared Function GetPrepaidCardHistoryForSelectTopupReceipt(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal cardID As Integer, _
    ByVal cardProductLevelID As Integer) As DataTable
        ' Lists a card's topup receipts that still have an amount left to refund. Each receipt
        ' yields one row, with Amount summed from its history rows.
        Dim strTransStatus As String, strSQL As String, strPrepaidUseForTopup As String
        strTransStatus = CStr(2)
        strPrepaidUseForTopup = CStr(1)
        ' History rows and topup detail are joined on transaction, computer, card and product
        ' level. Only topup detail with TransactionStatusID 2 and history with PrepaidType 1 are
        ' kept. A receipt drops out once AlreadyRefundAmount reaches TotalTopupAmount: with a
        ' total of 500 and 200 refunded it is listed, and with 500 refunded it is not.
        strSQL = "Select ph.CardID, ph.ProductLevelID, ph.TransactionID, ph.ComputerID, ph.ReceiptNumber, ph.PrepaidDate, " & _
        " ph.InsertProductLevelID as ShopID, Sum(Amount) as TopupAmount From PrepaidCardHistory ph, PrepaidCardTopupDetail ptd " & _
        "Where ph.TransactionID = ptd.TransactionID AND ph.ComputerID = ptd.ComputerID AND ph.CardID = ptd.CardID AND " & _
        " ph.ProductLevelID = ptd.CardProductLevelID AND ptd.CardID = " & cardID & " AND ptd.CardProductLevelID = " & cardProductLevelID & " AND " & _
        " ptd.TransactionStatusID IN (" & strTransStatus & ") AND ph.PrepaidType IN (" & strPrepaidUseForTopup & ") AND " & _
        " ptd.TotalTopupAmount > AlreadyRefundAmount Group By ph.CardID, ph.ProductLevelID, ph.TransactionID, ph.ComputerID, ph.ReceiptNumber, ph.PrepaidDate, " & _
        "ph.InsertProductLevelID Order By PrepaidDate, ReceiptNumber "
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function ListPrepaidCardTopupReceiptForRefund(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal cardID As Integer, _
    ByVal cardProductLevelID As Integer) As DataTable
        Dim strTransStatus As String, strSQL As String, strPrepaidUseForTopup As String
        strTransStatus = CStr(2)
        strPrepaidUseForTopup = CStr(1)

        ' Uses the same join and filters as GetPrepaidCardHistoryForSelectTopupReceipt, but uses
        ' Distinct in place of Sum and returns the topup totals. A caller can work out the
        ' refundable remainder per receipt as TotalTopupAmount minus AlreadyRefundAmount.
        strSQL = "Select Distinct ph.CardID, ph.ProductLevelID as CardProductLevelID, ph.TransactionID, ph.ComputerID, ph.ReceiptNumber, ptd.TopupDate, " & _
        " ptd.TotalTopupAmount, ptd.AlreadyRefundAmount From PrepaidCardHistory ph, PrepaidCardTopupDetail ptd " & _
        "Where ph.TransactionID = ptd.TransactionID AND ph.ComputerID = ptd.ComputerID AND ph.CardID = ptd.CardID AND " & _
        " ph.ProductLevelID = ptd.CardProductLevelID AND ptd.CardID = " & cardID & " AND ptd.CardProductLevelID = " & cardProductLevelID & " AND " & _
        " ptd.TransactionStatusID IN (" & strTransStatus & ") AND ph.PrepaidType IN (" & strPrepaidUseForTopup & ") AND " & _
        " ptd.TotalTopupAmount > AlreadyRefundAmount Order By TopupDate, ReceiptNumber "
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function AddNewPrepaidRefundDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
    ByVal refundID As Integer, ByVal refundComID As Integer, ByVal sessionID As Integer, ByVal refundStatusID As Integer, _
    ByVal docType As Integer, ByVal receiptYear As Integer, ByVal receiptMonth As Integer, ByVal receiptID As Integer, ByVal refundDate As String, ByVal shopID As Integer, ByVal memberID As Integer, _
    ByVal cardID As Integer, ByVal cardProductLevelID As Integer, ByVal refundAmount As Decimal, ByVal afterRefundAmount As Decimal, _
    ByVal refundFromTransID As Integer, ByVal refundFromTransComID As Integer, ByVal refundNote As String, ByVal refundStaffID As Integer, ByVal updateDate As String) As Integer
        Dim strSQL As String
        ' refundDate and updateDate are raw SQL expressions. updateDate fills both RefundDateTime
        ' and UpdateDate, and the row starts with AlreadyExportToHQ = 0. RefundID is expected to
        ' come from GetNewRefundID for the same refundComID.
        strSQL = "Insert INTO PrepaidCardRefundDetail(RefundID, RefundComputerID, SessionID, RefundStatus, RefundDate, DocType, ReceiptYear, ReceiptMonth, ReceiptID, ShopID, MemberID, CardID, CardProductLevelID, " & _
        "RefundAmount, AfterRefundAmount, RefundFromTransactionID, RefundFromComputerID, RefundNote, RefundStaffID, RefundDateTime, UpdateDate, AlreadyExportToHQ) VALUES(" & refundID & ", " & refundComID & ", " & _
        sessionID & ", " & refundStatusID & ", " & refundDate & ", " & docType & ", " & receiptYear & ", " & receiptMonth & ", " & _
        receiptID & ", " & shopID & ", " & memberID & ", " & _
        cardID & ", " & cardProductLevelID & ", " & refundAmount & ", " & _
        afterRefundAmount & ", " & refundFromTransID & ", " & _
        refundFromTransComID & ", '" & ReplaceSuitableStringForSQL(refundNote) & "', " & _
        refundStaffID & ", " & updateDate & ", " & updateDate & ", 0) "
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    Public Shared Function GetNewRefundID(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal refundComID As Integer) As Integer
        Dim strSQL As String, dtList As DataTable
        ' The + 1 is done in SQL, so NewID is already the next ID. It is counted per
        ' RefundComputerID, so each computer has its own sequence. Without existing rows the value
        ' is NULL and the method returns 1.
        strSQL = "Select Max(RefundID) + 1 as NewID From PrepaidCardRefundDetail Where RefundComputerID = " & refundComID
        dtList = dbUtil.List(strSQL, objCnn, objTrans)
        If dtList.Rows.Count = 0 Then
            Return 1
        Else
            If IsDBNull(dtList.Rows(0)("NewID")) Then
                Return 1
            Else
                Return dtList.Rows(0)("NewID")
            End If
        End If
    End Function
    Public Shared Function AddNewPrepaidTopupDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, _
    ByVal transID As Integer, ByVal transComID As Integer, ByVal topupDate As String, ByVal memberID As Integer, _
    ByVal cardID As Integer, ByVal cardProductLevelID As Integer, ByVal topupAmount As Decimal, ByVal shopID As Integer, ByVal transStatusID As Integer, ByVal updateDate As String) As Integer
        Dim strSQL As String
        ' A new topup starts with AlreadyRefundAmount 0.
        ' UpdateAlreadyRefundAmountInPrepaidTopupDetail later raises it, and the refund listings
        ' compare it with TotalTopupAmount. updateDate fills both InsertDate and UpdateDate.
        strSQL = "Insert INTO PrepaidCardTopupDetail(TransactionID, ComputerID, MemberID, CardID, CardProductLevelID, TopupDate, TotalTopupAmount, " & _
            "AlreadyRefundAmount, ShopID, InsertDate, UpdateDate, TransactionStatusID, AlreadyExportToHQ) VALUES(" & transID & ", " & transComID & ", " & _
            memberID & ", " & _
            cardID & ", " & cardProductLevelID & ", " & topupDate & ", " & topupAmount & ", 0, " & _
            shopID & ", " & updateDate & ", " & updateDate & ", " & transStatusID & ", 0) "
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    Public Shared Function UpdateTransactionStatusInPrepaidTopupDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal transID As Integer, _
    ByVal transComID As Integer, ByVal transStatusID As Integer, ByVal updateDate As String) As Integer
        Dim strSQL As String
        ' Changes the status of every topup detail row of the transaction, for all cards in it. It
        ' also resets AlreadyExportToHQ.
        strSQL = "Update PrepaidCardTopupDetail Set TransactionStatusID = " & transStatusID & _
            ", UpdateDate = " & updateDate & ", AlreadyExportToHQ = 0" & _
            " Where TransactionID = " & transID & " AND ComputerID = " & transComID
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    Public Shared Function UpdateAlreadyRefundAmountInPrepaidTopupDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal objTrans As MySql.Data.MySqlClient.MySqlTransaction, ByVal transID As Integer, _
    ByVal transComID As Integer, ByVal cardID As Integer, ByVal cardProductLevelID As Integer, ByVal alreadyRefundAmount As Decimal, ByVal updateDate As String) As Integer
        Dim strSQL As String
        ' AlreadyRefundAmount is overwritten with the given value, so the caller passes the
        ' cumulative amount refunded so far, not the amount of this refund. For example, 200
        ' refunded before plus 100 now means passing 300.
        strSQL = "Update PrepaidCardTopupDetail Set AlreadyRefundAmount = " & alreadyRefundAmount & _
            ", UpdateDate = " & updateDate & ", AlreadyExportToHQ = 0" & _
            " Where TransactionID = " & transID & " AND ComputerID = " & transComID & " AND " & _
            " CardID = " & cardID & " AND CardProductLevelID = " & cardProductLevelID
        Return dbUtil.sqlExecute(strSQL, objCnn, objTrans)
    End Function
    'This function use to search List Of Bill (No Sell No in Different year) by ProductLevelID and Date
    Public Shared Function SearchListOfPrepaidRefundBillByDate(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, _
ByVal startDate As Date, ByVal endDate As Date, ByVal shopID As Integer, ByVal transStatus As String) As DataTable
        ' Refunds without a receipt number, where ReceiptYear or ReceiptMonth is 0, are excluded.
        ' The date range is inclusive at both ends, and transStatus is a raw comma list for IN (
        ' ). DocumentTypeHeader comes from a LEFT JOIN with LangID 1 for the refund's shop, so it
        ' is NULL when no such document type exists.
        Dim strSQL As String
        strSQL = "Select dt.DocumentTypeHeader, rf.*, pp.CardNo From PrepaidCardRefundDetail rf INNER JOIN PrepaidCardInfo pp ON " & _
            "rf.CardID = pp.CardID AND rf.CardProductLevelID = pp.ProductLevelID " & _
            " LEFT OUTER JOIN DocumentType dt ON rf.DocType = dt.DocumentTypeID AND rf.ShopID = dt.ShopID AND dt.LangID = 1" & _
            " Where rf.RefundStatus IN (" & transStatus & ") AND rf.ReceiptYear <> 0 AND rf.ReceiptMonth <> 0 AND " & _
        " rf.ShopID = " & shopID & " AND rf.RefundDate >= " & FormatDateForMySQL(startDate) & " AND rf.RefundDate <= " & FormatDateForMySQL(endDate) & "  Order by ReceiptYear, ReceiptMonth, ReceiptID "
        Return dbUtil.List(strSQL, objCnn)
    End Function
    Public Shared Function GetPrepaidRefundDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal refundID As Integer, ByVal refundComID As Integer) As DataTable
        Dim strSQL As String
        ' The INNER JOINs drop a refund if its shop, staff member, card, topup detail or original
        ' OrderTransaction row is missing, so zero rows can mean any of these. Two DocumentType
        ' joins, both with LangID 2, supply headers: dt for the original sale receipt, matched on
        ' the closing computer with ShopID 0, and dt2 for the refund receipt, matched on the
        ' refund's shop with ComputerID 0. Member data is optional through the LEFT JOIN.
        strSQL = "Select rf.*, pl.ProductLevelCode, pl.ProductLevelName, s.StaffCode, s.StaffFirstName, s.StaffLastName, " & _
        " m.MemberCode, m.MemberFirstName, m.MemberLastName, dt.DocumentTypeHeader as TransReceiptHeader, ot.ReceiptYear as TransReceiptYear, " & _
        " ot.ReceiptMonth as TransReceiptMonth, ot.ReceiptID as TransReceiptID, dt2.DocumentTypeHeader as RefundReceiptHeader, " & _
            " ptd.TotalTopupAmount, pp.CardNo, pp.CurrentAmountMoney From PrepaidCardRefundDetail rf INNER JOIN ProductLevel pl ON rf.ShopID = pl.ProductLevelID " & _
            " INNER JOIN Staffs s ON rf.RefundStaffID = s.StaffID " & _
            " INNER JOIN PrepaidCardInfo pp ON pp.CardID = rf.CardID AND pp.ProductLevelID = rf.CardProductLevelID " & _
            " INNER JOIN PrepaidCardTopupDetail ptd ON rf.RefundFromTransactionID = ptd.TransactionID AND " & _
            "   rf.RefundFromComputerID = ptd.ComputerID AND rf.CardID = ptd.CardID AND rf.CardProductLevelID = ptd.CardProductLevelID " & _
            " INNER JOIN OrderTransaction ot ON rf.RefundFromTransactionID = ot.TransactionID AND rf.RefundFromComputerID = ot.ComputerID " & _
            " LEFT OUTER JOIN DocumentType dt ON dt.DocumentTypeID = ot.DocType AND dt.ComputerID = ot.CloseComputerID ANd dt.ShopID = 0 AND dt.LangID = 2 " & _
            " LEFT OUTER JOIN DocumentType dt2 ON dt2.DocumentTypeID = rf.DocType AND dt2.ComputerID = 0 ANd dt2.ShopID = rf.ShopID AND dt2.LangID = 2 " & _
        " LEFT OUTER JOIN Members m ON rf.MemberID = m.MemberID Where rf.RefundID = " & refundID & " AND rf.RefundComputerID = " & refundComID
        Return dbUtil.List(strSQL, objCnn)
    End Function
End Class
