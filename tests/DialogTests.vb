Imports POSRedeemPoint
Imports POSTypeClass

''' <summary>Each dialog family opened from its entry point as the host calls it, looked at, and closed again.</summary>
Public Class DialogTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own TestDb object, because xUnit builds a new instance of the class per
    ''' test, and Dispose releases it.
    ''' </summary>
    Private ReadOnly db As New TestDb
    ''' <summary>
    ''' Exceptions raised inside the form handlers end up here, not in the test body. Every test
    ''' asserts the list is empty after the host call returns, so a failed step inside a dialog
    ''' still fails the test.
    ''' </summary>
    Private ReadOnly errors As New List(Of Exception)

    ''' <summary>
    ''' xUnit calls this after each test, which releases the TestDb created for that test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ''' <summary>Answers the next open form of that class; a failing step is kept and the form closed, so the test never hangs.</summary>
    Private Sub OnForm(ByVal name As String, ByVal steps As Action(Of Form))
        ' The match is on the simple runtime class name, so the name passed must equal the form
        ' class name exactly, with no namespace. In every use the handler is registered before the
        ' click or host call that opens the form.
        UiDriver.OnForm(Function(f) f.GetType().Name = name, Sub(f)
                                                       Try
                                                           steps(f)
                                                       Catch ex As Exception
                                                           ' The caught exception is kept for the final
                                                           ' Assert.Empty(errors). Closing the form ends its
                                                           ' modal wait, so the host call that opened it can
                                                           ' return.
                                                           errors.Add(ex)
                                                           f.Close()
                                                       End Try
                                                   End Sub)
    End Sub

    ''' <summary>
    ''' Finds the named control anywhere under f and returns its Text; the tests build their "seen"
    ''' strings from it.
    ''' </summary>
    Private Shared Function Text(ByVal f As Control, ByVal name As String) As String
        Return UiDriver.Find(Of Control)(f, name).Text
    End Function

    ''' <summary>
    ''' Member 7 starts with 500 points in RewardPointSummary. The dialogs show that balance as
    ''' "500.00" and the name as "Anna  Smith", with two spaces.
    ''' </summary>
    Private Sub AddMember()
        db.Exec("INSERT INTO Members (MemberID, MemberCode, MemberFirstName, MemberLastName, MemberMobile) VALUES (7, 'M007', 'Anna', 'Smith', '0812345678')")
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint) VALUES (7, 500)")
    End Sub

    ''' <summary>Redeem scheme 1 "Gifts" (100 points) with product 11 "Coffee Mug" of shop 1, discount scheme 2 (coupon type 5), and a redeem bill of a mug made today.</summary>
    Private Sub AddRedeemSchemesAndBill()
        ' Product 11 needs a department, and the department needs a group, so the chain from
        ' product 11 leads back to product level 1.
        db.Exec("INSERT INTO ProductGroup (ProductGroupID, ProductLevelID) VALUES (1, 1); INSERT INTO ProductDept (ProductDeptID, ProductGroupID) VALUES (1, 1)")
        db.Exec("INSERT INTO Products (ProductID, ProductDeptID, ProductCode, ProductName) VALUES (11, 1, 'P11', 'Coffee Mug')")
        ' Voucher type 5 is the coupon that discount scheme 2 points at through
        ' CouponVoucherTypeID. Its name "Coupon 50" ends the text of the discount dialog's product
        ' button.
        db.Exec("INSERT INTO VoucherDetail (VoucherTypeID, TypeID, VoucherTypeName, VoucherHeader, ReuseCoupon) VALUES (5, 4, 'Coupon 50', 'CP', 1)")
        ' Both schemes start in 2000, so they are active today. Scheme 1 (type 1, no coupon) costs
        ' 100 points and scheme 2 (type 2, voucher 5) costs 50.
        db.Exec("INSERT INTO RedeemPointSetting (RedeemID, RedeemTypeID, RedeemName, CouponVoucherTypeID, RedeemFromDate, RedeemPoint) VALUES (1, 1, 'Gifts', 0, '2000-01-01', 100), (2, 2, 'Discount', 5, '2000-01-01', 50)")
        ' Both schemes are linked to shop 1, but only scheme 1 has a product. That product is the
        ' mug the redeem button adds.
        db.Exec("INSERT INTO RedeemPointShopLink (RedeemID, ShopID) VALUES (1, 1), (2, 1); INSERT INTO RedeemPointProduct (RedeemID, ProductID) VALUES (1, 11)")
        ' The bill is 100 points taken from 500, leaving AfterRedeemPoint 400. It is listed as
        ' RD240500003: year 24, month 05 and receipt 3 padded to five digits. Status 2 is the
        ' value the last assertion counts, to show the refused void kept it.
        db.Exec("INSERT INTO RedeemPointOrderTransaction (TransactionID, ComputerID, TransactionStatusID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, RedeemDate, ShopID, MemberID, TotalRedeemPoint, AfterRedeemPoint, RedeemStaffID) " &
                "VALUES (1, 1, 2, 60, 2024, 5, 3, CURDATE(), 1, 7, 100, 400, 1)")
        ' A single detail line holds one mug at 100 points, so the reprinted bill shows "Coffee
        ' Mug".
        db.Exec("INSERT INTO RedeemPointOrderDetail (TransactionID, ComputerID, OrderDetailID, RedeemID, ProductID, Amount, PointPerUnit, TotalPoint) VALUES (1, 1, 1, 1, 11, 1, 100, 100)")
    End Sub

    ''' <summary>The void / reprint list: search today's bills, pick the first, read the bill shown, press the void button if given (and refuse the void at its confirmation), close.</summary>
    Private Sub ShowFirstBill(ByVal f As Form, ByVal shotName As String, ByVal actionButton As String, ByVal seen As List(Of String))
        ' Searching with the default dates finds today's bill, and cmdSelectBill loads the
        ' selected one. If the search finds nothing, Items(0) throws, and OnForm keeps the
        ' exception and closes the form.
        UiDriver.Click(f, "cmdSearchBill")
        Dim bills As ListView = UiDriver.Find(Of ListView)(f, "lvwBillNumber")
        bills.Items(0).Selected = True
        UiDriver.Click(f, "cmdSelectBill")
        UiDriver.Shot(shotName)
        ' Each entry records the receipt number (column 1 of the list), the customer name and the
        ' product of the first detail line, as "RD240500003|Anna Smith|Coffee Mug".
        seen.Add(bills.Items(0).SubItems(1).Text & "|" & Text(f, "txtCustomerName") & "|" & UiDriver.Find(Of ListView)(f, "lvwShowBillDetail").Items(0).SubItems(1).Text)
        If actionButton IsNot Nothing Then
            ' The confirmation handler must be in place before the void button is pressed.
            ' Answering No leaves the bill's status unchanged.
            OnForm("MessageForm", Sub(m)
                                      UiDriver.Shot("confirm")
                                      UiDriver.Click(m, "btnNo")
                                  End Sub)
            UiDriver.Click(f, actionButton)
        Else
            ' A search that then finds no bill leaves nothing to reprint.
            UiDriver.Find(Of DateTimePicker)(f, "dtpBillStartDate").Value = Date.Today.AddDays(1)
            UiDriver.Click(f, "cmdSearchBill")
            seen.Add("reprint " & UiDriver.Find(Of Control)(f, "xcmdReprintBill").Enabled)
        End If
        UiDriver.Click(f, "cmdClose")
    End Sub

    <Fact>
    Public Sub RedeemDialogsShowMemberSchemesAndBillsAndCloseWithNothingSaved()
        AddMember()
        AddRedeemSchemesAndBill()
        ' Property 1098 is changed in the table. LoadSettings must follow, or the dialog would
        ' still run with the settings read earlier.
        db.Exec("UPDATE ProgramProperty SET PropertyValue = 1 WHERE PropertyID = 1098")
        db.LoadSettings()
        Dim seen As New List(Of String)
        ' The handlers nest in the order the dialogs open. The member search is answered before
        ' xcmdSearchMember is clicked, and each bill list is answered before its reprint or void
        ' button.
        OnForm("frmRedeemPointTransaction",
               Sub(f)
                   OnForm("FormSearchMember", Sub(s)
                                                  ' Searching "anna" and pressing OK loads member 7
                                                  ' into the redeem dialog.
                                                  UiDriver.Find(Of TextBox)(s, "txtSearch").Text = "anna"
                                                  UiDriver.Click(s, "btnSearch")
                                                  UiDriver.Shot("searchmember")
                                                  UiDriver.Click(s, "btnOK")
                                              End Sub)
                   UiDriver.Click(f, "xcmdSearchMember")
                   ' The first redeem button adds a mug line, and the balance after it drops from
                   ' 500.00 to 400.00.
                   UiDriver.Click(f, "cmdRedeemProduct1")
                   UiDriver.Shot("redeem")
                   Dim grid As XPTable.Models.Table = UiDriver.Find(Of XPTable.Models.Table)(f, "xptDisplayRedeemDetail")
                   ' The expected entry here is "Anna  Smith|500.00|Gifts|Coffee Mug|400.00".
                   seen.Add(Text(f, "txtMemberName") & "|" & Text(f, "txtCurrentRewardPoint") & "|" & Text(f, "cmdRedeemName1") & "|" & grid.TableModel.Rows(0).Cells(1).Text & "|" & Text(f, "txtAfterRedeemPoint"))
                   ' A click on the delete cell (column 5) of the line removes it.
                   Dim x As Integer = grid.ColumnModel.Columns.Take(5).Sum(Function(c) c.Width) + 5
                   ' OnMouseClick is protected on Control, so it is invoked by reflection to feed
                   ' the click through the grid's own handling. Removing the line restores the
                   ' balance, which gives "0|500.00".
                   GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New MouseEventArgs(MouseButtons.Left, 1, x, grid.ColumnModel.HeaderHeight + 5, 0)})
                   seen.Add(grid.TableModel.Rows.Count & "|" & Text(f, "txtAfterRedeemPoint"))
                   OnForm("frmDisplayCompleteRedeemDetail", Sub(r) ShowFirstBill(r, "redeem-reprint", Nothing, seen))
                   UiDriver.Click(f, "xcmdReprintRedeem")
                   OnForm("frmDisplayCompleteRedeemDetail", Sub(r) ShowFirstBill(r, "redeem-void", "xcmdSubmitVoidBill", seen))
                   UiDriver.Click(f, "xcmdVoidRedeem")
                   UiDriver.Click(f, "xcmdClose")
               End Sub)
        ' This call opens the frmRedeemPointTransaction driven by the handler registered above.
        ' All its nested answers have already run when the next handler is registered.
        POSRewardAndRedeemPoint.RedeemPoint(db.DbUtil, db.Conn, 0)
        ' For a discount on a sale only discount schemes are offered, and reprint / void are hidden.
        OnForm("frmRedeemPointTransaction",
               Sub(f)
                   UiDriver.Shot("redeem-discount")
                   seen.Add(Text(f, "txtMemberName") & "|" & Text(f, "cmdRedeemName1") & "|" & Text(f, "cmdRedeemProduct1") & "|" & UiDriver.Find(Of Control)(f, "xcmdVoidRedeem").Visible)
                   UiDriver.Click(f, "xcmdClose")
               End Sub)
        ' MemberDiscountID 7 on the sale is what makes the discount dialog open for member 7.
        ' After the dialog is closed without a choice, the call returns an empty result and sets
        ' memberID to 7 through the ByRef argument.
        Dim bill As New Data_TransactionDetail With {.TransactionID = 9, .ComputerID = 1}
        bill.TransactionDiscountDetail.MemberDiscountID = 7
        Dim memberID As Integer = -1
        Assert.Empty(POSRewardAndRedeemPoint.RedeemPointDiscountInTransaction(db.DbUtil, db.Conn, bill, memberID))
        Assert.Empty(errors)
        ' The order follows the appends: the redeem line, then after the delete, then the reprint
        ' list's two entries, then the void list's one, then the discount dialog. In the discount
        ' dialog the first scheme button is "Discount", its product button shows the coupon name,
        ' and void is hidden (False).
        Assert.Equal({"Anna  Smith|500.00|Gifts|Coffee Mug|400.00", "0|500.00",
                      "RD240500003|Anna Smith|Coffee Mug", "reprint False", "RD240500003|Anna Smith|Coffee Mug",
                      "Anna  Smith|Discount|คูปอง - Coupon 50|False"}, seen)
        Assert.Equal(7, memberID)
        ' Only one bill was ever inserted. A count of one at status 2 shows the refused
        ' confirmation left it un-voided.
        Assert.Equal(1, CInt(db.Value("SELECT COUNT(*) FROM RedeemPointOrderTransaction WHERE TransactionStatusID = 2")))
    End Sub

    ''' <summary>Types text into a box and presses Enter in it, as a cashier or a card reader does.</summary>
    Private Shared Sub TypeAndEnter(ByVal f As Form, ByVal name As String, ByVal value As String)
        Dim box As TextBox = UiDriver.Find(Of TextBox)(f, name)
        ' Focus comes first so the box is the active control when the key arrives. The Enter is
        ' then raised through the protected OnKeyPress, by reflection, with ChrW(13) (carriage
        ' return).
        box.Focus()
        box.Text = value
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    ''' <summary>Answers the staff authorisation dialog with staff 1 (who has every permission).</summary>
    Private Sub AuthoriseAsStaff1()
        ' This only registers a handler for the next AuthorizeForm, so it must be called before
        ' each action that asks for authorisation, once per dialog.
        OnForm("AuthorizeForm", Sub(a)
                                    UiDriver.Shot("authorize")
                                    UiDriver.Find(Of TextBox)(a, "txtStaffCode").Text = "1"
                                    UiDriver.Find(Of TextBox)(a, "txtPassword").Text = "1"
                                    UiDriver.Click(a, "btnOK")
                                End Sub)
    End Sub

    ''' <summary>Card C001 of member 7 (1,000.00), topped up by 500.00 on receipt TP0001 (bill 5), and refund bill RF of 100.00 from it, all today.</summary>
    Private Sub AddPrepaidCardTopupAndRefund()
        ' The card holds 1000.00, and the prepaid screens show it as "1,000.00".
        db.Exec("INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, CurrentAmountMoney, MemberID) VALUES (1, 1, 'C001', 1000, 7)")
        ' Sale 5 (year 2024, month 6, receipt 12) is the top-up bill. With the "TP" header below,
        ' the refund reprint shows it as TP240600012: 24, 06 and 12 padded to 00012.
        db.Exec("INSERT INTO OrderTransaction (TransactionID, ComputerID, SaleDate, ShopID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, CloseComputerID, TransactionStatusID) VALUES (5, 1, CURDATE(), 1, 1, 2024, 6, 12, 1, 2)")
        db.Exec("INSERT INTO DocumentType (DocumentTypeID, ShopID, ComputerID, LangID, DocumentTypeHeader) VALUES (1, 0, 1, 2, 'TP')")
        db.Exec("INSERT INTO PrepaidCardTopupDetail (TransactionID, ComputerID, CardID, CardProductLevelID, MemberID, ShopID, TopupDate, TotalTopupAmount) VALUES (5, 1, 1, 1, 7, 1, CURDATE(), 500)")
        ' The history row carries receipt number TP0001 and amount 500. This is the receipt the
        ' payment and refund lists offer.
        db.Exec("INSERT INTO PrepaidCardHistory (HistoryID, CardID, ProductLevelID, PrepaidType, Amount, PrepaidDate, ReceiptNumber, TransactionID, ComputerID, InsertProductLevelID) " &
                "VALUES ('H1', 1, 1, 1, 500, CURDATE(), 'TP0001', 5, 1, 1)")
        ' Refund 1 takes 100.00 back from sale 5 at status 2. The refund reprint list finds it.
        db.Exec("INSERT INTO PrepaidCardRefundDetail (RefundID, RefundComputerID, RefundStatus, RefundDate, DocType, ReceiptYear, ReceiptMonth, ReceiptID, ShopID, MemberID, CardID, CardProductLevelID, RefundAmount, RefundFromTransactionID, RefundFromComputerID, RefundStaffID) " &
                "VALUES (1, 1, 2, CURDATE(), 65, 2024, 6, 1, 1, 7, 1, 1, 100, 5, 1, 1)")
    End Sub

    <Fact>
    Public Sub PayByRedeemPointShowsTheMemberOfTheBillAndCancels()
        AddMember()
        ' Scheme 3 trades 10 points for 1.00 of money, which gives the header "Redeem Point (10.00
        ' pt. = 1.00)".
        db.Exec("INSERT INTO RedeemPointSetting (RedeemID, RedeemTypeID, RedeemName, RedeemFromDate, RedeemPoint, PerPaymentAmount) VALUES (3, 3, 'Pay by points', '2000-01-01', 10, 1)")
        ' A single payment button of 100 points appears as "100.00 pt." on xcmdRedeemPayment1.
        db.Exec("INSERT INTO RedeemPointShopLink (RedeemID, ShopID) VALUES (3, 1); INSERT INTO RedeemPointPaymentAmountButton (RedeemID, ButtonOrder, RedeemAmount) VALUES (3, 1, 100)")
        Dim bill As New Data_TransactionDetail With {.TransactionID = 9, .ComputerID = 1}
        bill.TransactionDiscountDetail.MemberDiscountID = 7
        Dim payTypes As DataTable = db.Table("SELECT * FROM PayType ORDER BY PayTypeID")
        Dim seen As String = ""
        OnForm("frmPayByRedeem", Sub(f)
                                     UiDriver.Shot("paybyredeem")
                                     seen = Text(f, "lblHeader") & "|" & Text(f, "txtMemberName") & "|" & Text(f, "txtCurrentRewardPoint") & "|" & Text(f, "xcmdRedeemPayment1")
                                     UiDriver.Click(f, "xcmdClose")
                                 End Sub)
        Dim payments As New List(Of PaymentDetail_Data)
        ' Closing the dialog without paying makes the call return False, and the payment list
        ' stays empty.
        Assert.False(POSRewardAndRedeemPoint.PayByRedeemPoint(db.DbUtil, db.Conn, bill, payments, payTypes, 2, 250D, 0))
        Assert.Empty(errors)
        Assert.Equal("Redeem Point (10.00 pt. = 1.00)|Anna  Smith|500.00|100.00 pt.", seen)
        Assert.Empty(payments)
        ' A setting with no money per step is refused with a message, and the dialog closes by itself.
        db.Exec("UPDATE RedeemPointSetting SET PerPaymentAmount = 0")
        OnForm("MessageForm", Sub(m)
                                  seen = Text(m, "lblMessage")
                                  UiDriver.Click(m, "btnOK")
                              End Sub)
        Assert.False(POSRewardAndRedeemPoint.PayByRedeemPoint(db.DbUtil, db.Conn, bill, payments, payTypes, 2, 250D, 0))
        Assert.Empty(errors)
        Assert.Equal("ไม่พบการตั้งค่าในการจ่ายเงินจากแต้มสะสม กรุณาตรวจสอบการตั้งค่าก่อน", seen)
    End Sub

    <Fact>
    Public Sub PayByPrepaidShowsTheCardAndTheTopupReceiptsToChooseFrom()
        AddMember()
        AddPrepaidCardTopupAndRefund()
        ' After the flag is turned on and the settings reloaded, submitting a payment opens the
        ' top-up receipt picker.
        db.Exec("UPDATE ShopProperty SET SelectTopupReceiptWhenPayment = 1")
        db.LoadSettings()
        Dim seen As New List(Of String)
        OnForm("frmPayByPrepaid", Sub(f)
                                      ' An unknown card is refused with a message.
                                      UiDriver.Find(Of TextBox)(f, "txtPrepaidCardNo").Text = "C999"
                                      OnForm("MessageForm", Sub(m)
                                                                UiDriver.Shot("message")
                                                                seen.Add(Text(m, "lblMessage"))
                                                                UiDriver.Click(m, "btnOK")
                                                            End Sub)
                                      UiDriver.Click(f, "cmdKeyPadOk")
                                      UiDriver.Find(Of TextBox)(f, "txtPrepaidCardNo").Text = "C001"
                                      ' C001 loads member 7's card with 1,000.00. The pay amount
                                      ' shown is 250.00, the same as the 250D passed to the host
                                      ' call.
                                      UiDriver.Click(f, "cmdKeyPadOk")
                                      UiDriver.Shot("paybyprepaid")
                                      seen.Add(Text(f, "txtMemberName") & "|" & Text(f, "txtCurrentPrepaidAmount") & "|" & Text(f, "txtPayAmount"))
                                      ' The picker must be answered before xcmdSubmitPayment. It
                                      ' lists TP0001 with 500.00 from the history row, and is
                                      ' cancelled.
                                      OnForm("frmSelectTopupReceiptForPayment", Sub(r)
                                                                                    UiDriver.Shot("selecttopupreceipt")
                                                                                    Dim receipts As ListView = UiDriver.Find(Of ListView)(r, "lvwBillNumber")
                                                                                    seen.Add(receipts.Items(0).SubItems(1).Text & "|" & receipts.Items(0).SubItems(3).Text)
                                                                                    UiDriver.Click(r, "cmdCancel")
                                                                                End Sub)
                                      UiDriver.Click(f, "xcmdSubmitPayment")
                                      UiDriver.Click(f, "xcmdClose")
                                  End Sub)
        Dim payments As New List(Of PaymentDetail_Data)
        Assert.False(POSRewardAndRedeemPoint.PayByPrepaid(db.DbUtil, db.Conn, New Data_TransactionDetail With {.TransactionID = 9, .ComputerID = 1}, payments,
                                                          db.Table("SELECT * FROM PayType ORDER BY PayTypeID"), 1, 250D, 0, "", 0D, 0))
        Assert.Empty(errors)
        Assert.Equal({"ไม่พบ Prepaid หมายเลขนี้", "Anna  Smith|1,000.00|250.00", "TP0001|500.00"}, seen)
        ' Every dialog was cancelled, so the card balance is still 1000.
        Assert.Equal(1000D, CDec(db.Value("SELECT CurrentAmountMoney FROM PrepaidCardInfo")))
    End Sub

    <Fact>
    Public Sub ManagePrepaidOpensInfoAdjustMergeRefundAndReprintAfterAuthorisation()
        AddMember()
        AddPrepaidCardTopupAndRefund()
        ' Staff 2 becomes the current staff just below. Every permission check is answered with
        ' staff 1 through AuthoriseAsStaff1.
        db.Exec("INSERT INTO Staffs (StaffID, StaffCode, StaffFirstName, StaffPassword) VALUES (2, '2', 'Cashier', '2')")
        db.Exec("UPDATE ShopProperty SET RefundFromTopupReceiptFeature = 1")
        db.LoadSettings()
        ' This comes after LoadSettings, and it is repeated after each later reload, before the
        ' host call runs.
        FrontUtil.clsUtilData.SetStaffDetail(db.DbUtil, db.Conn, 2)
        Dim seen As New List(Of String)
        ' The three checks are shared by two host calls, and each run appends three entries: card
        ' info, adjust and merge. Each of its two buttons gets its own authorisation answer,
        ' registered before the click.
        Dim showCard As Action(Of Form) =
            Sub(i)
                TypeAndEnter(i, "txtPrepaidCardNo", "C001")
                UiDriver.Shot("prepaidinfo")
                seen.Add(Text(i, "txtMemberName") & "|" & Text(i, "txtCurrentPrepaidAmount"))
                AuthoriseAsStaff1()
                OnForm("frmAdjustPrepaidAmount", Sub(a)
                                                     UiDriver.Shot("adjustprepaid")
                                                     seen.Add(Text(a, "txtPrepaidCardNo") & "|" & Text(a, "txtCurrentPrepaidAmount"))
                                                     UiDriver.Click(a, "xcmdCancel")
                                                 End Sub)
                UiDriver.Click(i, "xcmdEditPrepaidAmount")
                AuthoriseAsStaff1()
                OnForm("frmChangeMergePrepaidInfo", Sub(m)
                                                        UiDriver.Shot("changemergeprepaid")
                                                        seen.Add(Text(m, "txtCurrentPrepaidCardNo") & "|" & Text(m, "txtCurrentPrepaidAmount"))
                                                        UiDriver.Click(m, "xcmdCancel")
                                                    End Sub)
                UiDriver.Click(i, "xcmdMergePrepaidCard")
                UiDriver.Click(i, "cmdCancel")
            End Sub
        ' With the refund feature on and the prepaid feature not turned off, the options screen
        ' opens first.
        OnForm("frmManagePrepaidOption",
               Sub(o)
                   UiDriver.Shot("manageprepaid")
                   OnForm("frmPrepaidInfo", showCard)
                   UiDriver.Click(o, "xcmdPrepaidInfo")
                   ' The refund screen is reached only after authorisation, so the answer is
                   ' registered before xcmdRefundTopup.
                   AuthoriseAsStaff1()
                   OnForm("frmRefundPrepaidDetail",
                          Sub(r)
                              ' Typing the card lists its top-up receipts, and picking the first
                              ' one shows "TP0001|500.00|500.00".
                              TypeAndEnter(r, "txtPrepaidCardNo", "C001")
                              UiDriver.Find(Of ListView)(r, "lvwBillNumber").Items(0).Selected = True
                              UiDriver.Click(r, "cmdSelectBill")
                              UiDriver.Shot("refundprepaid")
                              seen.Add(Text(r, "txtReceiptNumber") & "|" & Text(r, "txtRefundAmount") & "|" & Text(r, "txtAfterRefundAmount"))
                              ' The reprint list finds refund 1 and shows card C001, top-up
                              ' receipt TP240600012, top-up 500.00 and refund 100.00.
                              OnForm("frmDisplayCompletePrepaidRefundDetail",
                                     Sub(d)
                                         UiDriver.Click(d, "cmdSearchBill")
                                         UiDriver.Find(Of ListView)(d, "lvwBillNumber").Items(0).Selected = True
                                         UiDriver.Click(d, "cmdSelectBill")
                                         UiDriver.Shot("refundreprint")
                                         seen.Add(Text(d, "txtCardNo") & "|" & Text(d, "txtTopupReceiptNo") & "|" & Text(d, "txtTopupAmount") & "|" & Text(d, "txtRefundAmount"))
                                         UiDriver.Click(d, "cmdClose")
                                     End Sub)
                              UiDriver.Click(r, "xcmdReprintRefund")
                              UiDriver.Click(r, "xcmdClose")
                          End Sub)
                   UiDriver.Click(o, "xcmdRefundTopup")
                   UiDriver.Click(o, "xcmdCancel")
               End Sub)
        POSRewardAndRedeemPoint.Prepaid_ManagePrepaidInfo(db.DbUtil, db.Conn)
        ' With only the prepaid feature on, the card screen opens at once.
        db.Exec("UPDATE ShopProperty SET RefundFromTopupReceiptFeature = 0")
        db.LoadSettings()
        FrontUtil.clsUtilData.SetStaffDetail(db.DbUtil, db.Conn, 2)
        OnForm("frmPrepaidInfo", showCard)
        POSRewardAndRedeemPoint.Prepaid_ManagePrepaidInfo(db.DbUtil, db.Conn)
        ' With only the refund feature on, the refund screen opens at once after authorisation.
        db.Exec("UPDATE ShopProperty SET RefundFromTopupReceiptFeature = 1, HasPrepaidCardFeature = 0")
        db.LoadSettings()
        FrontUtil.clsUtilData.SetStaffDetail(db.DbUtil, db.Conn, 2)
        AuthoriseAsStaff1()
        OnForm("frmRefundPrepaidDetail", Sub(r)
                                             seen.Add(r.Name)
                                             UiDriver.Click(r, "xcmdClose")
                                         End Sub)
        POSRewardAndRedeemPoint.Prepaid_ManagePrepaidInfo(db.DbUtil, db.Conn)
        Assert.Empty(errors)
        Dim card As String() = {"Anna  Smith|1,000.00", "C001|1,000.00", "C001|1,000.00"}
        ' The expected list is the first run's three card entries plus the refund and reprint
        ' entries, then the second run's three, then the refund form name.
        Assert.Equal(card.Concat({"TP0001|500.00|500.00", "C001|TP240600012|500.00|100.00"}).Concat(card).Concat({"frmRefundPrepaidDetail"}), seen)
    End Sub

    <Fact>
    Public Sub TopupWhenAddProductShowsTheCardAndCancels()
        AddMember()
        ' The card starts at 150.00, and product 21 is set to add 500 per unit.
        db.Exec("INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, CurrentAmountMoney, MemberID) VALUES (1, 1, 'C001', 150, 7)")
        db.Exec("INSERT INTO ProductPrepaidSetting (ProductPrepaidID, ProductID, AddPrepaidAmount) VALUES (1, 21, 500)")
        Dim seen As String = ""
        OnForm("frmTopupPrepaid", Sub(f)
                                      TypeAndEnter(f, "txtPrepaidCardNo", "C001")
                                      UiDriver.Shot("topupprepaid")
                                      seen = Text(f, "txtCurrentPrepaidAmount") & "|" & Text(f, "txtTopupAmount") & "|" & Text(f, "txtPrepaidTotalAmount")
                                      UiDriver.Click(f, "cmdCancel")
                                  End Sub)
        ' resultText starts as "x", so the final assertion shows the call itself set it to ""
        ' after the cancel.
        Dim resultText As String = "x"
        Assert.False(POSRewardAndRedeemPoint.Prepaid_TopupPrepaidWhenAddProduct(db.DbUtil, db.Conn, 9, 1, 1, 7, 2, 1000D,
                                                                                db.Table("SELECT * FROM ProductPrepaidSetting"), resultText))
        Assert.Empty(errors)
        ' The total shown, 1,150.00, is the current 150.00 plus the top-up 1,000.00.
        Assert.Equal("150.00|1,000.00|1,150.00", seen)
        Assert.Equal("", resultText)
    End Sub
End Class
