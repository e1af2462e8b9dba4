' Replaces the POS maker's coupon/voucher number generator (POSCreateCouponVoucherNo), which can't be had.
' Numbers are prefix + shop (3 digits) + counter (6 digits); the counter is the RedeemPointCreateVoucherCouponCreateID
' row with RedeemID 0 for the voucher type and shop. Expiry: VoucherDetail.ExpireDateAfterCreate days when that
' column exists and is > 0, else no expiry (Nothing).
Namespace POSCreateCouponVoucherNo

    Public NotInheritable Class POSAutoCreateCouponVoucher

        Public Shared Sub GenerateVoucherCouponNumberFromVoucherDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction,
                ByVal shopID As Integer, ByVal voucherTypeID As Integer, ByVal currentDate As Date, ByRef expireDate As Date, ByRef voucherNo As String,
                ByRef currentReceiptNo As String)
            Dim voucher As New DataTable
            Using cmd As New MySqlCommand("SELECT * FROM VoucherDetail WHERE VoucherTypeID = @VoucherTypeID", conn, trans)
                cmd.Parameters.AddWithValue("@VoucherTypeID", voucherTypeID)
                Using adapter As New MySqlDataAdapter(cmd)
                    adapter.Fill(voucher)
                End Using
            End Using
            Dim prefix As String = If(voucherNo, "")
            If prefix = "" AndAlso voucher.Rows.Count > 0 Then prefix = CStr(voucher.Rows(0)("VoucherHeader"))

            Dim number As String
            Do
                number = prefix & shopID.ToString("000") & NextVoucherCounter(conn, trans, shopID, voucherTypeID).ToString("000000")
            Loop While VoucherNumberUsed(conn, trans, voucherTypeID, number)

            expireDate = Nothing
            If voucher.Rows.Count > 0 AndAlso voucher.Columns.Contains("ExpireDateAfterCreate") AndAlso Not IsDBNull(voucher.Rows(0)("ExpireDateAfterCreate")) Then
                Dim days As Integer = CInt(voucher.Rows(0)("ExpireDateAfterCreate"))
                If days > 0 Then expireDate = currentDate.Date.AddDays(days - 1)
            End If
            voucherNo = number
            currentReceiptNo = number
        End Sub

        Public Shared Sub InsertHistoryOfCreateCouponVoucherFromRedeemOrderDetail(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction,
                ByVal shopID As Integer, ByVal transID As Integer, ByVal computerID As Integer, ByVal updateTime As String)
            InsertCouponVoucherCreateHistory(conn, trans, shopID, transID, computerID, updateTime, 0)
        End Sub

        Public Shared Sub InsertHistoryOfCreateCouponVoucherFromRedeemOrderDetailFromWebSale(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction,
                ByVal shopID As Integer, ByVal transID As Integer, ByVal computerID As Integer, ByVal updateTime As String)
            InsertCouponVoucherCreateHistory(conn, trans, shopID, transID, computerID, updateTime, 1)
        End Sub

        Private Shared Sub InsertCouponVoucherCreateHistory(ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal shopID As Integer,
                ByVal transID As Integer, ByVal computerID As Integer, ByVal updateTime As String, ByVal fromWebSale As Integer)
            Using cmd As New MySqlCommand("INSERT INTO CouponVoucherCreateHistory (ShopID, TransactionID, ComputerID, VoucherTypeID, CouponVoucherNo, ExpireDate, FromWebSale, CreateDateTime) " &
                                          "SELECT @ShopID, TransactionID, ComputerID, VoucherTypeID, CreateVoucherNo, VoucherExpireDate, @FromWebSale, @UpdateTime " &
                                          "FROM RedeemPointOrderDetail WHERE TransactionID = @TransID AND ComputerID = @ComID AND IsCreateVoucherCoupon = 1 ORDER BY OrderDetailID", conn, trans)
                cmd.Parameters.AddWithValue("@ShopID", shopID)
                cmd.Parameters.AddWithValue("@FromWebSale", fromWebSale)
                cmd.Parameters.AddWithValue("@UpdateTime", VoucherLiteralValue(updateTime))
                cmd.Parameters.AddWithValue("@TransID", transID)
                cmd.Parameters.AddWithValue("@ComID", computerID)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ' Hands out the next counter value for the voucher type and shop (first one is 1).
        Private Shared Function NextVoucherCounter(ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal shopID As Integer, ByVal voucherTypeID As Integer) As Integer
            Using cmd As New MySqlCommand("INSERT INTO RedeemPointCreateVoucherCouponCreateID (RedeemID, VoucherTypeID, ShopID, NextVoucherCouponCreateID) " &
                                          "VALUES (0, @VoucherTypeID, @ShopID, 2) ON DUPLICATE KEY UPDATE NextVoucherCouponCreateID = NextVoucherCouponCreateID + 1", conn, trans)
                cmd.Parameters.AddWithValue("@VoucherTypeID", voucherTypeID)
                cmd.Parameters.AddWithValue("@ShopID", shopID)
                cmd.ExecuteNonQuery()
                cmd.CommandText = "SELECT NextVoucherCouponCreateID - 1 FROM RedeemPointCreateVoucherCouponCreateID WHERE RedeemID = 0 AND VoucherTypeID = @VoucherTypeID AND ShopID = @ShopID"
                Return CInt(cmd.ExecuteScalar())
            End Using
        End Function

        Private Shared Function VoucherNumberUsed(ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal voucherTypeID As Integer, ByVal number As String) As Boolean
            Using cmd As New MySqlCommand("SELECT COUNT(*) FROM RedeemPointOrderDetail WHERE VoucherTypeID = @VoucherTypeID AND CreateVoucherNo = @Number", conn, trans)
                cmd.Parameters.AddWithValue("@VoucherTypeID", voucherTypeID)
                cmd.Parameters.AddWithValue("@Number", number)
                Return CLng(cmd.ExecuteScalar()) > 0
            End Using
        End Function

        ' The callers pass finished SQL literals ('yyyy-MM-dd HH:mm:ss' or NULL); turn one into a parameter value.
        Private Shared Function VoucherLiteralValue(ByVal literal As String) As Object
            Dim value As String = If(literal, "").Trim()
            If value = "" OrElse value.ToUpperInvariant() = "NULL" Then Return DBNull.Value
            Return value.Trim("'"c)
        End Function
    End Class

End Namespace
