' Stands in for the POS maker's POSDBSQLFront library (the front program's SQL helpers), which can't be had.
' It reads and writes the front tables of db/schema.sql (Members, Staffs, ProductLevel, ComputerName,
' DocumentType, OrderTransaction(Front), OrderDetailFront, ProductPrepaidSetting, OrderPrepaidTopupInfoFront)
' and the replacement tables (ReceiptHeaderFooter, ReceiptNumberCounter, ErrorLog, ManualKeyInputMemberHistory,
' ReasonOrderDetail, ProductLevelLinkGroup, SyncRewardPointHistory) on the connection it is given.
' It never opens, commits or rolls back a transaction; given one, it runs on it.
Imports System.Globalization
Imports POSMySQL.POSControl

Namespace POSDBSQLFront

    Public Enum EnumTypeOfAction As Integer
        UpdateMemberInOrderTransaction = 42
    End Enum

    Public Enum EnumTypeOfPaperSlipForPrint As Integer
        BillPaper = 1
    End Enum

    Public Enum EnumRedeemPointFor As Integer
        Payment = 1
    End Enum

    ''' <summary>Runs SQL with values passed as parameters (@p0, @p1, ...). Tables come back like CDBUtil.List's.</summary>
    Friend NotInheritable Class ParamSQL
        Friend Shared Function List(ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Using cmd As MySqlCommand = NewCommand(conn, trans, sql, values)
                Return POSMySQL.POSControl.CDBUtil.Fill(cmd)
            End Using
        End Function

        Friend Shared Function Execute(ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Using cmd As MySqlCommand = NewCommand(conn, trans, sql, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Turns a finished SQL literal ('yyyy-MM-dd[ HH:mm:ss]' or NULL) into a parameter value.</summary>
        Friend Shared Function LiteralValue(ByVal literal As String) As Object
            If literal Is Nothing Then Return DBNull.Value
            Dim text As String = literal.Trim()
            If text = "" OrElse String.Equals(text, "NULL", StringComparison.OrdinalIgnoreCase) Then Return DBNull.Value
            text = text.Trim("'"c)
            Dim value As Date
            If Date.TryParseExact(text, New String() {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"}, CultureInfo.InvariantCulture, DateTimeStyles.None, value) Then Return value
            Return text
        End Function

        Private Shared Function NewCommand(ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal sql As String, ByVal values() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(sql, conn)
            If trans IsNot Nothing Then cmd.Transaction = trans
            cmd.CommandTimeout = 0
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function
    End Class

    Public NotInheritable Class POSUtilSQL
        Public Shared Function GetTableInfo(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal tableName As String) As DataTable
            Return dbUtil.List("SELECT * FROM `" & tableName.Replace("`", "``") & "` LIMIT 0", conn, trans)
        End Function

        Public Shared Function GetTableInfo(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal tableName As String) As DataTable
            Return GetTableInfo(dbUtil, conn, Nothing, tableName)
        End Function

        Public Shared Function GetServerCurrentDateTime(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection) As Date
            Return GetServerCurrentDateTime(dbUtil, conn, Nothing)
        End Function

        Public Shared Function GetServerCurrentDateTime(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction) As Date
            Return CDate(dbUtil.List("SELECT NOW() AS ServerDateTime", conn, trans).Rows(0)(0))
        End Function

        Public Shared Function CreateNewGUID() As String
            Return Guid.NewGuid().ToString("D")
        End Function

        Public Shared Function IsFieldNameExist(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal tableName As String, ByVal fieldName As String) As Boolean
            Dim dt As DataTable = ParamSQL.List(conn, trans, "SELECT COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() " &
                "AND LOWER(TABLE_NAME) = LOWER(@p0) AND LOWER(COLUMN_NAME) = LOWER(@p1)", tableName, fieldName)
            Return CLng(dt.Rows(0)(0)) > 0
        End Function

        Public Shared Function IsTableExist(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal tableName As String) As Boolean
            Dim dt As DataTable = ParamSQL.List(conn, Nothing, "SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() " &
                "AND LOWER(TABLE_NAME) = LOWER(@p0)", tableName)
            Return CLng(dt.Rows(0)(0)) > 0
        End Function

        ''' <summary>Writes an ErrorLog row in autocommit; if that fails the text goes to the log file. Never throws.</summary>
        Public Shared Sub InsertErrorDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal errorText As String)
            Try
                ParamSQL.Execute(conn, Nothing, "INSERT INTO ErrorLog (ErrorDateTime, ErrorText) VALUES (NOW(), @p0)", If(errorText, ""))
            Catch ex As Exception
                FrontUtil.clsUtilData.WriteDataToLogFile("InsertErrorDetail", errorText & " (ErrorLog not written: " & ex.Message & ")")
            End Try
        End Sub

        ''' <summary>The computer's ComputerName row with its shop's code and name; empty when the computer is unknown.</summary>
        Public Shared Function GetComputerProperty(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal computerID As Integer) As DataTable
            Return ParamSQL.List(conn, Nothing, "SELECT cn.*, pl.ProductLevelCode, pl.ProductLevelName FROM ComputerName cn " &
                "LEFT JOIN ProductLevel pl ON pl.ProductLevelID = cn.ShopID WHERE cn.ComputerID = @p0", computerID)
        End Function

        Public Shared Function GetReceiptHeaderOrFooter(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer, ByVal lineType As Integer) As DataTable
            Return ParamSQL.List(conn, Nothing, "SELECT LineOrder, TextInLine FROM ReceiptHeaderFooter WHERE ShopID = @p0 AND LineType = @p1 ORDER BY LineOrder", shopID, lineType)
        End Function

        Public Shared Function GetShopName(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer) As String
            Dim dt As DataTable = ParamSQL.List(conn, Nothing, "SELECT ProductLevelName FROM ProductLevel WHERE ProductLevelID = @p0", shopID)
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return ""
            Return CStr(dt.Rows(0)(0))
        End Function
    End Class

    Public NotInheritable Class POSManageTransaction
        ''' <summary>Document type given to a bill that has none when its receipt number is made.</summary>
        Private Const SaleReceiptDocType As Integer = 1

        Public Shared Function GetTransactionDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal transID As Integer, ByVal comID As Integer, ByVal fromFront As Boolean) As DataTable
            Dim table As String = If(fromFront, "OrderTransactionFront", "OrderTransaction")
            Return ParamSQL.List(conn, trans, "SELECT * FROM " & table & " WHERE TransactionID = @p0 AND ComputerID = @p1", transID, comID)
        End Function

        Public Shared Function GetTransactionDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal comID As Integer, ByVal fromFront As Boolean) As DataTable
            Return GetTransactionDetail(dbUtil, conn, Nothing, transID, comID, fromFront)
        End Function

        ''' <summary>
        ''' Gives the open bill a receipt number (DocType, ReceiptYear, ReceiptMonth, ReceiptID, CloseComputerID) inside
        ''' trans and returns it. A bill that already has one keeps it. The paper type, receipt option and
        ''' front-system settings do not change the number.
        ''' </summary>
        Public Shared Function InsertReceiptHeader(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal transID As Integer, ByVal comID As Integer, ByVal displayYear As Integer, ByVal frontSystemType As Object, ByVal autoCloseAfterPaid As Object, ByVal shopID As Integer, ByVal paperType As EnumTypeOfPaperSlipForPrint, ByVal receiptOption As Integer, ByVal flag As Boolean) As String
            Dim dt As DataTable = ParamSQL.List(conn, trans, "SELECT DocType, ReceiptYear, ReceiptMonth, ReceiptID, SaleDate FROM OrderTransactionFront " &
                "WHERE TransactionID = @p0 AND ComputerID = @p1", transID, comID)
            If dt.Rows.Count = 0 Then Throw New InvalidOperationException("Bill " & transID & "/" & comID & " not found in OrderTransactionFront")
            Dim bill As DataRow = dt.Rows(0)
            Dim docType As Integer = CInt(bill("DocType"))
            If docType <= 0 Then docType = SaleReceiptDocType
            Dim header As String = GetDocumentHeader(conn, trans, docType, shopID)
            If CInt(bill("ReceiptID")) > 0 AndAlso CInt(bill("ReceiptYear")) <> 0 AndAlso CInt(bill("ReceiptMonth")) <> 0 Then
                Return pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(header, FrontUtil.clsUtilData.POSResetReceiptType, CInt(bill("ReceiptYear")), CInt(bill("ReceiptMonth")), CInt(bill("ReceiptID")))
            End If
            Dim saleDate As Date = If(IsDBNull(bill("SaleDate")), FrontUtil.clsUtilData.POSCurrentDate, CDate(bill("SaleDate")))
            Dim year, month, id As Integer
            Dim receiptNo As String = AllocateReceiptNumber(conn, trans, saleDate, shopID, docType, header, year, month, id)
            ParamSQL.Execute(conn, trans, "UPDATE OrderTransactionFront SET DocType = @p0, ReceiptYear = @p1, ReceiptMonth = @p2, ReceiptID = @p3, CloseComputerID = @p4 " &
                "WHERE TransactionID = @p5 AND ComputerID = @p6", docType, year, month, id, FrontUtil.clsUtilData.POSComputerID, transID, comID)
            Return receiptNo
        End Function

        ''' <summary>Clears the bill's receipt number (autocommit) so a later InsertReceiptHeader makes a new one.</summary>
        Public Shared Sub ResetReceiptNoInOrderTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal comID As Integer, ByVal computerID As Integer)
            ParamSQL.Execute(conn, Nothing, "UPDATE OrderTransactionFront SET ReceiptYear = 0, ReceiptMonth = 0, ReceiptID = 0 WHERE TransactionID = @p0 AND ComputerID = @p1", transID, comID)
        End Sub

        ''' <summary>Next receipt number of docType (60 = redeem) for the shop and period of docDate, inside trans.</summary>
        Public Shared Function GetReceiptHeaderDetailForRedeemTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal docDate As Date, ByVal shopID As Integer, ByVal displayYear As Integer, ByVal docType As Integer, ByRef header As String, ByRef year As Integer, ByRef month As Integer, ByRef id As Integer) As String
            header = GetDocumentHeader(conn, trans, docType, shopID)
            Return AllocateReceiptNumber(conn, trans, docDate, shopID, docType, header, year, month, id)
        End Function

        ''' <summary>Gives back the last number taken for docType in the period of docDate.</summary>
        Public Shared Sub DeleteMaxReceiptIDForRedeemTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal docDate As Date, ByVal shopID As Integer, ByVal displayYear As Integer, ByVal docType As Integer)
            ParamSQL.Execute(conn, trans, "UPDATE ReceiptNumberCounter SET ReceiptID = ReceiptID - 1 WHERE ShopID = @p0 AND DocumentTypeID = @p1 " &
                "AND ReceiptYear = @p2 AND ReceiptMonth = @p3 AND ReceiptID > 0", shopID, docType, docDate.Year, CounterMonth(docDate))
        End Sub

        ''' <summary>Next receipt number of docType (65 = prepaid refund); same rules as the redeem one.</summary>
        Public Shared Function GetReceiptHeaderDetailForReFundPrepaidTransaction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal docDate As Date, ByVal shopID As Integer, ByVal displayYear As Integer, ByVal docType As Integer, ByRef header As String, ByRef year As Integer, ByRef month As Integer, ByRef id As Integer) As String
            header = GetDocumentHeader(conn, trans, docType, shopID)
            Return AllocateReceiptNumber(conn, trans, docDate, shopID, docType, header, year, month, id)
        End Function

        ''' <summary>Prepaid top-up lines (live order statuses 1, 2, 5) of the open bill with their ProductPrepaidSetting columns.</summary>
        Public Shared Function GetTopupPrepaidProductInOrderDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal comID As Integer) As DataTable
            Return ParamSQL.List(conn, Nothing, "SELECT od.TransactionID, od.ComputerID, od.OrderDetailID, od.Amount, od.OrderStatusID, p.* " &
                "FROM OrderDetailFront od INNER JOIN ProductPrepaidSetting p ON p.ProductID = od.ProductID " &
                "WHERE od.TransactionID = @p0 AND od.ComputerID = @p1 AND od.ProductID <> 0 AND od.OrderStatusID IN (1, 2, 5) ORDER BY od.OrderDetailID", transID, comID)
        End Function

        Public Shared Sub InsertDataIntoOrderPrepaidTopupInfoFront(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal transID As Integer, ByVal comID As Integer, ByVal orderID As Integer, ByVal cardID As Integer, ByVal cardLevelID As Integer, ByVal cardNo As String, ByVal topupAmount As Decimal, ByVal salePrice As Decimal, ByVal memberID As Integer, ByVal expireDate As String, ByVal forSystemType As Integer)
            Dim sql As String = "INSERT INTO OrderPrepaidTopupInfoFront (TransactionID, ComputerID, OrderDetailID, CardID, CardProductLevelID, CardNo, " &
                "TopupAmount, SalePrice, DepositAmount, MemberID, ExpireDate{0}) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, 0, @p8, @p9{1})"
            If POSUtilSQL.IsFieldNameExist(dbUtil, conn, trans, "OrderPrepaidTopupInfoFront", "ForSystemType") Then
                sql = String.Format(sql, ", ForSystemType", ", @p10")
            Else
                sql = String.Format(sql, "", "")
            End If
            ParamSQL.Execute(conn, trans, sql, transID, comID, orderID, cardID, cardLevelID, If(cardNo, ""), topupAmount, salePrice, memberID,
                ParamSQL.LiteralValue(expireDate), forSystemType)
        End Sub

        ''' <summary>DocumentTypeHeader of docType, the shop's own row first, then the common (shop 0) one; "" if none.</summary>
        Private Shared Function GetDocumentHeader(ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal docType As Integer, ByVal shopID As Integer) As String
            Dim dt As DataTable = ParamSQL.List(conn, trans, "SELECT DocumentTypeHeader FROM DocumentType WHERE DocumentTypeID = @p0 AND ShopID IN (@p1, 0) " &
                "ORDER BY ShopID DESC, LangID, ComputerID LIMIT 1", docType, shopID)
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return ""
            Return CStr(dt.Rows(0)(0))
        End Function

        ''' <summary>Counter period month: 0 when receipt numbers restart yearly (reset type 1), else the month.</summary>
        Private Shared Function CounterMonth(ByVal docDate As Date) As Integer
            If FrontUtil.clsUtilData.POSResetReceiptType = 1 Then Return 0
            Return docDate.Month
        End Function

        ''' <summary>Takes the next ReceiptNumberCounter ID inside trans and returns the formatted number (rule 1.2.8).</summary>
        Private Shared Function AllocateReceiptNumber(ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal docDate As Date, ByVal shopID As Integer, ByVal docType As Integer, ByVal header As String, ByRef year As Integer, ByRef month As Integer, ByRef id As Integer) As String
            year = docDate.Year
            month = docDate.Month
            Dim keyMonth As Integer = CounterMonth(docDate)
            ParamSQL.Execute(conn, trans, "INSERT INTO ReceiptNumberCounter (ShopID, DocumentTypeID, ReceiptYear, ReceiptMonth, ReceiptID) VALUES (@p0, @p1, @p2, @p3, 1) " &
                "ON DUPLICATE KEY UPDATE ReceiptID = ReceiptID + 1", shopID, docType, year, keyMonth)
            Dim dt As DataTable = ParamSQL.List(conn, trans, "SELECT ReceiptID FROM ReceiptNumberCounter WHERE ShopID = @p0 AND DocumentTypeID = @p1 " &
                "AND ReceiptYear = @p2 AND ReceiptMonth = @p3", shopID, docType, year, keyMonth)
            id = CInt(dt.Rows(0)(0))
            Return pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(header, FrontUtil.clsUtilData.POSResetReceiptType, year, month, id)
        End Function
    End Class

    Public NotInheritable Class POSManageTransactionHistory
        Public Shared Sub InsertManualKeyInputMemberHistory(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal comID As Integer, ByVal memberID As Integer, ByVal staffID As Integer, ByVal computerID As Integer, ByVal actionTime As Date, ByVal shopID As Integer, ByVal actionType As Integer, ByVal reason As String)
            ParamSQL.Execute(conn, Nothing, "INSERT INTO ManualKeyInputMemberHistory (TransactionID, ComputerID, MemberID, StaffID, ActionComputerID, ActionTime, ShopID, ActionType, Reason) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)", transID, comID, memberID, staffID, computerID, actionTime, shopID, actionType, If(reason, ""))
        End Sub

        Public Shared Sub InsertReasonOrderDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal transID As Integer, ByVal comID As Integer, ByVal staffID As Integer, ByVal reasonID As String, ByVal reasonGroup As Integer, ByVal actionTime As Date)
            ParamSQL.Execute(conn, trans, "INSERT INTO ReasonOrderDetail (TransactionID, ComputerID, StaffID, ReasonID, ReasonGroup, ActionTime) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                transID, comID, staffID, If(reasonID, ""), reasonGroup, actionTime)
        End Sub
    End Class

    Public NotInheritable Class POSMemberStaff
        Public Shared Function GetMemberDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal memberID As Integer) As DataTable
            Return ParamSQL.List(conn, Nothing, "SELECT * FROM Members WHERE MemberID = @p0", memberID)
        End Function

        Public Shared Function GetStaffDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal staffID As Integer) As DataTable
            Return ParamSQL.List(conn, Nothing, "SELECT StaffID, StaffCode, StaffFirstName, StaffLastName FROM Staffs WHERE StaffID = @p0", staffID)
        End Function
    End Class

    Public NotInheritable Class POSSyncAndActionDataSQL
        ''' <summary>Records a reward-point history row for the CRM sync; the date-times are SQL literals.</summary>
        Public Shared Sub SynctData_InsertRewardPointHistory(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal shopID As Integer, ByVal historyDateTime As String, ByVal historyID As String, ByVal historyComID As Integer, ByVal remark As String, ByVal actionDateTime As String)
            ParamSQL.Execute(conn, trans, "INSERT INTO SyncRewardPointHistory (ShopID, HistoryDateTime, HistoryID, HistoryComputerID, Remark, ActionDateTime) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", shopID, ParamSQL.LiteralValue(historyDateTime), If(historyID, ""), historyComID, If(remark, ""), ParamSQL.LiteralValue(actionDateTime))
        End Sub
    End Class

    Public NotInheritable Class POSProductSQL
        ''' <summary>"" or the comma list of ProductGroupIDs linked to the shop.</summary>
        Public Shared Function GetProductGroupFromProductLevelLinkGroup(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer) As String
            Dim dt As DataTable = ParamSQL.List(conn, Nothing, "SELECT ProductGroupID FROM ProductLevelLinkGroup WHERE ProductLevelID = @p0 ORDER BY ProductGroupID", shopID)
            Dim ids As New List(Of String)
            For Each row As DataRow In dt.Rows
                ids.Add(CInt(row(0)).ToString(CultureInfo.InvariantCulture))
            Next
            Return String.Join(",", ids)
        End Function

        ''' <summary>Product names exist in one language only (Products.ProductName).</summary>
        Public Shared Function StringForProductNameInSQLStatement(ByVal langID As Integer) As String
            Return "p.ProductName"
        End Function
    End Class

End Namespace
