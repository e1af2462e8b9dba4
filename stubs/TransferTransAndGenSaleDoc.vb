' Stands in for the POS maker's sale/stock document generator (TransferTransAndGenSaleDoc), which can't be had.
' It copies one redeem bill's product lines into a per-computer scratch table (SaleDocumentTemp<computerID>),
' writes a SaleDocument row with SaleDocumentDetail rows from it inside the caller's transaction, and drops it.
Namespace TransferTransAndGenSaleDoc

    Public NotInheritable Class POSTransferTransactionAndGenerateSaleDocument

        Public Shared Sub PrepareDataForCreateSaleDocumentForOneRedeemForDocument(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal conn As MySqlConnection,
                ByVal propertyList As Object, ByVal transID As Integer, ByVal comID As Integer, ByVal headerTable As String, ByVal detailTable As String,
                ByVal computerID As Integer, ByVal docDate As Date)
            Dim scratch As String = SaleDocumentScratchTable(computerID)
            dbUtil.sqlExecute("DROP TABLE IF EXISTS " & scratch, conn)
            Dim sql As String = "CREATE TABLE " & scratch & " AS SELECT h.TransactionID, h.ComputerID, h.ShopID, DATE(@DocDate) AS DocumentDate, " &
                "d.OrderDetailID AS LineNo, d.ProductID, d.Amount, d.TotalPoint AS RedeemPoint " &
                "FROM `" & headerTable.Replace("`", "``") & "` h INNER JOIN `" & detailTable.Replace("`", "``") & "` d " &
                "ON d.TransactionID = h.TransactionID AND d.ComputerID = h.ComputerID " &
                "WHERE h.TransactionID = @TransID AND h.ComputerID = @ComID AND d.IsCreateVoucherCoupon = 0"
            Using cmd As New MySqlCommand(sql, conn)
                cmd.Parameters.AddWithValue("@DocDate", docDate.Date)
                cmd.Parameters.AddWithValue("@TransID", transID)
                cmd.Parameters.AddWithValue("@ComID", comID)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ' One SaleDocument per bill in the scratch table (none when the bill has no product line).
        Public Shared Sub CreateSaleStockMaterialForDocument(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction,
                ByVal headOrBranch As Integer, ByVal text As String, ByVal docType As Integer, ByVal staffID As Integer, ByVal computerID As Integer,
                ByVal flag As Boolean, ByVal updateTime As String)
            Dim scratch As String = SaleDocumentScratchTable(computerID)
            Dim bills As DataTable = dbUtil.List("SELECT DISTINCT TransactionID, ComputerID, ShopID, DocumentDate FROM " & scratch, conn, trans)
            For Each bill As DataRow In bills.Rows
                Dim documentID As Long
                Using cmd As New MySqlCommand("INSERT INTO SaleDocument (ShopID, DocumentTypeID, TransactionID, ComputerID, DocumentDate, HeadOrBranch, StaffID, Note, UpdateDateTime) " &
                                              "VALUES (@ShopID, @DocType, @TransID, @ComID, @DocDate, @HeadOrBranch, @StaffID, @Note, @UpdateTime)", conn, trans)
                    cmd.Parameters.AddWithValue("@ShopID", bill("ShopID"))
                    cmd.Parameters.AddWithValue("@DocType", docType)
                    cmd.Parameters.AddWithValue("@TransID", bill("TransactionID"))
                    cmd.Parameters.AddWithValue("@ComID", bill("ComputerID"))
                    cmd.Parameters.AddWithValue("@DocDate", bill("DocumentDate"))
                    cmd.Parameters.AddWithValue("@HeadOrBranch", headOrBranch)
                    cmd.Parameters.AddWithValue("@StaffID", staffID)
                    cmd.Parameters.AddWithValue("@Note", If(text, ""))
                    cmd.Parameters.AddWithValue("@UpdateTime", SaleDocumentLiteralValue(updateTime))
                    cmd.ExecuteNonQuery()
                    documentID = cmd.LastInsertedId
                End Using
                Using cmd As New MySqlCommand("INSERT INTO SaleDocumentDetail (DocumentID, LineNo, ProductID, Amount, RedeemPoint) " &
                                              "SELECT @DocumentID, LineNo, ProductID, Amount, RedeemPoint FROM " & scratch &
                                              " WHERE TransactionID = @TransID AND ComputerID = @ComID", conn, trans)
                    cmd.Parameters.AddWithValue("@DocumentID", documentID)
                    cmd.Parameters.AddWithValue("@TransID", bill("TransactionID"))
                    cmd.Parameters.AddWithValue("@ComID", bill("ComputerID"))
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Sub

        Public Shared Sub DropSaleDocumentTempTable(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal conn As MySqlConnection, ByVal computerID As Integer)
            dbUtil.sqlExecute("DROP TABLE IF EXISTS " & SaleDocumentScratchTable(computerID), conn)
        End Sub

        Private Shared Function SaleDocumentScratchTable(ByVal computerID As Integer) As String
            Return "SaleDocumentTemp" & CStr(computerID)
        End Function

        ' The callers pass finished SQL literals ('yyyy-MM-dd HH:mm:ss' or NULL); turn one into a parameter value.
        Private Shared Function SaleDocumentLiteralValue(ByVal literal As String) As Object
            Dim value As String = If(literal, "").Trim()
            If value = "" OrElse value.ToUpperInvariant() = "NULL" Then Return DBNull.Value
            Return value.Trim("'"c)
        End Function
    End Class

    Public Enum CreateSaleStockType As Integer
        NoCreateSaleStock = 0
        CreateWithProduceProduct = 1
        CreateWithGenerateTransDoc = 2
    End Enum

    ' Imported by a form but not used.
    Public Class TranSaleSQL
    End Class

End Namespace
