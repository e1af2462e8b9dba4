Imports POSRedeemPoint
Imports POSTypeClass

''' <summary>Redeem on the open bill: discount/voucher from points, pay by points, finalize, delete, void, end of day.</summary>
Public Class BillRedeemTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh TestDb for each test instance; Dispose releases it. Every balance and status the
    ''' tests assert is read back from it through Points and Status.
    ''' </summary>
    Private ReadOnly db As New TestDb
    ''' <summary>
    ''' Collects the lblMessage text of each box AnswerMessages answers. Tests assert its count and
    ''' content to prove which refusals or errors were actually shown.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Message forms already handled. Without it, the chained handler registered inside
    ''' AnswerMessages could match the box it was opened from, before that box closes.
    ''' </summary>
    Private ReadOnly answered As New HashSet(Of Form)
    ''' <summary>
    ''' Set by Dispose. It ends the Watchdog loops, which otherwise go on closing forms every second
    ''' for the rest of the run.
    ''' </summary>
    Private done As Boolean

    ''' <summary>Members M001 (1000 points) and M002 (50); a 300-point voucher redeem; pay by points 10 points = 1.00 with 100/200 buttons.</summary>
    Public Sub New()
        ' Seed worked through the tests: M001 starts at 1000 points, so one voucher leaves 700.
        ' Pay by points is 10 points per 1.00, so the 100 and 200 buttons together give 300 points
        ' = 30.00. Both schemes are linked to shop 1, the shop of every bill.
        db.Exec("INSERT INTO Members (MemberID, MemberCode, MemberFirstName, MemberLastName) VALUES (1, 'M001', 'Ann', 'Lee'), (2, 'M002', 'Bob', 'Kim');" &
                "INSERT INTO RewardPointSummary (MemberID, TotalPoint) VALUES (1, 1000), (2, 50);" &
                "INSERT INTO VoucherDetail (VoucherTypeID, TypeID, VoucherTypeName, VoucherHeader, ReuseCoupon) VALUES (5, 5, 'Cash voucher', 'RV', 1);" &
                "INSERT INTO RedeemPointSetting (RedeemID, RedeemTypeID, RedeemName, CouponVoucherTypeID, RedeemFromDate, RedeemPoint) VALUES (1, 2, 'Voucher 300', 5, '2000-01-01', 300);" &
                "INSERT INTO RedeemPointSetting (RedeemID, RedeemTypeID, RedeemName, RedeemFromDate, RedeemPoint, PerPaymentAmount) VALUES (2, 3, 'Pay by points', '2000-01-01', 10, 1);" &
                "INSERT INTO RedeemPointShopLink (RedeemID, ShopID) VALUES (1, 1), (2, 1);" &
                "INSERT INTO RedeemPointPaymentAmountButton (RedeemID, ButtonOrder, RedeemAmount) VALUES (2, 1, 100), (2, 2, 200)")
    End Sub

    ''' <summary>
    ''' Stops the watchdogs before disposing the database. A thread woken after this sees done and
    ''' leaves its loop.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        done = True
        db.Dispose()
    End Sub

    ''' <summary>The host's open bill (OrderTransactionFront row and its Data_TransactionDetail).</summary>
    Private Function NewBill(ByVal id As Integer) As Data_TransactionDetail
        ' INSERT IGNORE lets a test call NewBill again for an id that is already open, as several
        ' tests do with 7 and 8. Each call still returns a new Data_TransactionDetail object.
        db.Exec("INSERT IGNORE INTO OrderTransactionFront (TransactionID, ComputerID, SaleDate, ShopID) VALUES (" & id & ", 1, CURDATE(), 1)")
        Return New Data_TransactionDetail With {.TransactionID = id, .ComputerID = 1, .SaleDate = Date.Today}
    End Function

    ''' <summary>
    ''' The member's current balance in RewardPointSummary. Every redeem, delete and void in the
    ''' tests is checked through it.
    ''' </summary>
    Private Function Points(ByVal memberID As Integer) As Decimal
        Return CDec(db.Value("SELECT TotalPoint FROM RewardPointSummary WHERE MemberID = " & memberID))
    End Function

    ''' <summary>The pay-type table the host passes (index 2 = the redeem pay type 10).</summary>
    Private Function PayTypes() As DataTable
        ' Ordered by PayTypeID so the row positions the library is given by index stay the same in
        ' every call.
        Return db.Table("SELECT * FROM PayType ORDER BY PayTypeID")
    End Function

    ''' <summary>
    ''' Comma-joined "PayForTransactionID:TransactionStatusID" pairs in TransactionID order, e.g.
    ''' "7:9" for a single redeem on bill 7 with status 9. The where text is raw SQL, and "1"
    ''' selects every row.
    ''' </summary>
    Private Function Status(ByVal where As String) As String
        Return CStr(db.Value("SELECT GROUP_CONCAT(PayForTransactionID, ':', TransactionStatusID ORDER BY TransactionID) FROM RedeemPointOrderTransaction WHERE " & where))
    End Function

    ''' <summary>Runs the cashier's steps on the open dialog of that name.</summary>
    Private Sub Cashier(ByVal formName As String, ByVal steps As Action(Of Form))
        ' Registers the handler before the caller invokes the library method that opens the modal
        ' dialog. The steps then run once the form with that Name is shown.
        UiDriver.OnForm(Function(f) f.Name = formName, Sub(f)
                                                           ' Arms the timeout only once the dialog is actually
                                                           ' open, so time spent before it appears does not
                                                           ' count.
                                                           Watchdog()
                                                           steps(f)
                                                       End Sub)
    End Sub

    ''' <summary>From 20 s after the cashier starts, closes any dialog still open, so a broken job fails instead of hanging.</summary>
    Private Sub Watchdog()
        ' Sleeps 20 s, then tries once a second to close every open form until done is set.
        Dim th As New Threading.Thread(Sub()
                                           Threading.Thread.Sleep(20000)
                                           While Not done
                                               Try
                                                   ' ToArray snapshots OpenForms, because closing forms
                                                   ' changes the collection. BeginInvoke runs each
                                                   ' Close on the form's own UI thread rather than this
                                                   ' background one.
                                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                                       f.BeginInvoke(New Action(AddressOf f.Close))
                                                   Next
                                               Catch ex As InvalidOperationException
                                               End Try
                                               ' Keeps retrying, because closing one dialog can
                                               ' reveal another, such as a message box raised by
                                               ' the close.
                                               Threading.Thread.Sleep(1000)
                                           End While
                                       End Sub)
        ' A background thread does not keep the test process alive after the tests finish.
        th.IsBackground = True
        th.Start()
    End Sub

    ''' <summary>Answers the next count message boxes with the button and keeps their text.</summary>
    Private Sub AnswerMessages(ByVal count As Integer, Optional ByVal button As String = "btnOK")
        ' Matches only the MessageForm that offers the wanted button and has not been answered
        ' yet. This lets Yes/No and OK boxes be told apart.
        UiDriver.OnForm(Function(f) f.GetType().Name = "MessageForm" AndAlso f.Controls.ContainsKey(button) AndAlso Not answered.Contains(f),
                        Sub(f)
                            ' Marked before the click so the handler chained below cannot claim
                            ' this same box.
                            answered.Add(f)
                            messages.Add(f.Controls("lblMessage").Text)
                            ' Registers the handler for the next box before clicking this one. The
                            ' next box may open as soon as this click returns. Count 2 thus
                            ' answers two boxes in turn.
                            If count > 1 Then AnswerMessages(count - 1, button)
                            UiDriver.Click(f, button)
                        End Sub)
    End Sub

    Private Shared Sub Type(ByVal f As Form, ByVal box As String, ByVal text As String)
        ' Focus comes before the text so the box is the active input when the callers then press
        ' cmdKeyPadOk.
        UiDriver.Find(Of TextBox)(f, box).Focus()
        UiDriver.Find(Of TextBox)(f, box).Text = text
    End Sub

    ''' <summary>The cashier keys member M001, picks the voucher and submits; returns the vouchers made.</summary>
    Private Function RedeemVoucher(ByVal bill As Data_TransactionDetail, Optional ByRef memberID As Integer = 0) As List(Of NextReceiptCouponVoucher_Data)
        ' Keys member M001 and picks the first product of the default scheme, the 300-point
        ' voucher. Then submits.
        Cashier("frmRedeemPointTransaction", Sub(f)
                                                 Type(f, "txtMemberCode", "M001")
                                                 UiDriver.Click(f, "cmdKeyPadOk")
                                                 UiDriver.Click(f, "cmdRedeemProduct1")
                                                 UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                                             End Sub)
        ' memberID comes back through ByRef, as the library sets it. The returned list holds the
        ' vouchers created for the bill.
        Return POSRewardAndRedeemPoint.RedeemPointDiscountInTransaction(db.DbUtil, db.Conn, bill, memberID)
    End Function

    ''' <summary>The cashier keys member M001, presses the 100-point button and submits; returns the payment line.</summary>
    Private Function PayPoints(ByVal bill As Data_TransactionDetail) As PaymentDetail_Data
        ' Outputs of the longer PayByRedeemPoint overload: payPrice is the amount paid by points,
        ' and index is where the new line sits in list.
        Dim list As New List(Of PaymentDetail_Data)
        Dim payPrice As Decimal
        Dim index As Integer
        Cashier("frmPayByRedeem", Sub(f)
                                      Type(f, "txtMemberCode", "M001")
                                      UiDriver.Click(f, "cmdKeyPadOk")
                                      ' The first button is 100 points, i.e. 10.00 at the seeded
                                      ' rate.
                                      UiDriver.Click(f, "xcmdRedeemPayment1")
                                      UiDriver.Click(f, "xcmdSubmitPayment")
                                  End Sub)
        ' The 100D is what the bill still owes, enough for the 10.00 here. A false result fails
        ' the test at this point rather than later at list(index).
        Assert.True(POSRewardAndRedeemPoint.PayByRedeemPoint(db.DbUtil, db.Conn, bill, list, PayTypes(), 2, 100D, 1, "", payPrice, index))
        ' Returns the line by the index the library reported, not by position, since list is built
        ' here and may hold other lines.
        Return list(index)
    End Function

    ''' <summary>
    ''' Mirrors the host's own transaction. Work runs on the shared connection and is committed only
    ''' if it returns normally. A thrown Assert inside leaves the transaction uncommitted when Using
    ''' disposes it.
    ''' </summary>
    Private Sub InHostTransaction(ByVal work As Action(Of MySqlTransaction))
        Using tr As MySqlTransaction = db.Conn.BeginTransaction()
            work(tr)
            tr.Commit()
        End Using
    End Sub

    <Fact>
    Public Sub DiscountFromPointsMakesAHeldVoucherThatIsReopenedMovedAndClosedWithTheBill()
        ' Bill 7 is open in OrderTransactionFront. The voucher redeem is tied to it.
        Dim bill As Data_TransactionDetail = NewBill(7)
        Dim memberID As Integer
        Dim vouchers As List(Of NextReceiptCouponVoucher_Data) = RedeemVoucher(bill, memberID)

        Assert.Equal(1, memberID)
        Assert.Equal(5, vouchers.Single().VoucherTypeID)
        Assert.StartsWith("RV", vouchers(0).VoucherNo)
        ' 1000 − 300 = 700. The points are taken when the voucher is made, before the bill is
        ' paid.
        Assert.Equal(700D, Points(1))
        ' IsForPayment = 2 selects the discount/voucher redeems, and 1 selects the pay-by-points
        ' ones. Status 9 is the held state the test name describes.
        Assert.Equal("7:9", Status("IsForPayment = 2"))

        Dim reopened As List(Of NextReceiptCouponVoucher_Data) = Nothing
        ' Re-opening bill 7 must return the same held voucher rather than make a new one.
        Assert.True(POSRewardAndRedeemPoint.CheckAndGetExistCouponVoucherFromRedeemPoint(db.DbUtil, db.Conn, bill, reopened))
        Assert.Equal(vouchers(0).VoucherNo, reopened.Single().VoucherNo)

        Dim moved As Data_TransactionDetail = NewBill(8)
        ' Moves the held redeem from bill 7 on computer 1 to bill 8 on computer 1. The library is
        ' expected to report one redeem moved.
        Assert.Equal(1, POSRewardAndRedeemPoint.SetTransactionIDForDiscountFromRedeem(db.DbUtil, db.Conn, 7, 1, 8, 1))
        ' Simulates the host paying bill 8 with that voucher, the row finalizing looks at.
        db.Exec("INSERT INTO PayByVoucherFront (TransactionID, ComputerID, PayVoucherID, VoucherTypeID, CouponVoucherNo) VALUES (8, 1, 1, 5, '" & vouchers(0).VoucherNo & "')")
        Dim result As String = Nothing
        ' Finalizing inside the host's transaction closes the redeem: "7:9" becomes "8:2", now on
        ' bill 8.
        InHostTransaction(Sub(tr) Assert.True(POSRewardAndRedeemPoint.FinalizeDiscountFromRedeemPoint(db.DbUtil, db.Conn, tr, moved, 1, "NOW()", result)))
        Assert.Equal("8:2", Status("IsForPayment = 2"))

        ' Two voucher lines, and the database refuses the second: the first stays saved and comes back.
        db.Exec("INSERT INTO VoucherDetail (VoucherTypeID, TypeID, VoucherTypeName, VoucherHeader, ReuseCoupon) VALUES (6, 5, 'Gift voucher', 'GV', 1);" &
                "INSERT INTO RedeemPointSetting (RedeemID, RedeemTypeID, RedeemName, CouponVoucherTypeID, RedeemFromDate, RedeemPoint) VALUES (3, 2, 'Welcome voucher', 6, '2000-01-01', 200);" &
                "INSERT INTO RedeemPointShopLink (RedeemID, ShopID) VALUES (3, 1)")
        ' Makes the database reject any RedeemPointOrderDetail row for voucher type 6. This forces
        ' the second redeem of one submit to fail after the first has succeeded.
        db.Exec("CREATE TRIGGER RefuseGiftVoucher BEFORE INSERT ON RedeemPointOrderDetail FOR EACH ROW IF NEW.VoucherTypeID = 6 THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'disk full'; END IF")
        AnswerMessages(1)
        Cashier("frmRedeemPointTransaction", Sub(f)
                                                 Type(f, "txtMemberCode", "M001")
                                                 UiDriver.Click(f, "cmdKeyPadOk")
                                                 ' Picks the first product in both schemes: the
                                                 ' 300-point type-5 voucher and the 200-point type-6
                                                 ' voucher.
                                                 For Each scheme As String In {"cmdRedeemName1", "cmdRedeemName2"}
                                                     UiDriver.Click(f, scheme)
                                                     UiDriver.Click(f, "cmdRedeemProduct1")
                                                 Next
                                                 UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                                                 ' After the failed submit, the dialog stays open and
                                                 ' is closed by the cashier.
                                                 UiDriver.Click(f, "xcmdClose")
                                             End Sub)
        memberID = 0
        ' Uses a new bill, 9, so the earlier vouchers of bill 8 are not mixed in.
        vouchers = POSRewardAndRedeemPoint.RedeemPointDiscountInTransaction(db.DbUtil, db.Conn, NewBill(9), memberID)
        Assert.Contains("disk full", Assert.Single(messages))
        Assert.Equal(5, vouchers.Single().VoucherTypeID)
        Assert.Equal(1, memberID)
        ' Only the saved voucher is charged: 700 − 300 = 400. The refused 200 points stay with the
        ' member.
        Assert.Equal(400D, Points(1))
    End Sub

    <Fact>
    Public Sub PayByPointsPutsTheHeldRedeemOnTheBillsPaymentListReopensFinalizesAndStampsTheReceipt()
        db.Exec("UPDATE RedeemPointSetting SET AutoSetMemberToTransactionWhenAppliedPayment = 1 WHERE RedeemID = 2")
        Dim bill As Data_TransactionDetail = NewBill(7)
        ' A payment line already on the bill, so the redeem line is expected to be appended at
        ' index 1.
        Dim list As New List(Of PaymentDetail_Data) From {New PaymentDetail_Data With {.PayTypeID = 1, .PayPrice = 20D}}
        Dim index As Integer = -1
        Cashier("frmPayByRedeem", Sub(f)
                                      Type(f, "txtMemberCode", "M001")
                                      UiDriver.Click(f, "cmdKeyPadOk")
                                      UiDriver.Click(f, "xcmdRedeemPayment1")
                                      ' 100 + 200 buttons = 300 points = 30.00.
                                      UiDriver.Click(f, "xcmdRedeemPayment2")
                                      UiDriver.Click(f, "xcmdSubmitPayment")
                                  End Sub)
        Assert.True(POSRewardAndRedeemPoint.PayByRedeemPoint(db.DbUtil, db.Conn, bill, list, PayTypes(), 2, 100D, index))

        Assert.Equal(1, index)
        ' Pay type 10, 30.00 paid, 300 points used, 700 left, member 1.
        Assert.Equal({10D, 30D, 300D, 700D, 1D}, {list(1).PayTypeID, list(1).PayPrice, list(1).RedeemPoint, list(1).AfterRedeemPoint, list(1).RedeemMemberID})
        Assert.Equal(700D, Points(1))
        Assert.Equal("7:9", Status("IsForPayment = 1"))
        Assert.Equal(1, bill.TransactionDiscountDetail.MemberDiscountID)
        Assert.Equal(1, CInt(db.Value("SELECT MemberDiscountID FROM OrderTransactionFront WHERE TransactionID = 7")))

        ' Re-open: a fresh list gets the line rebuilt from the database; the host's own list gets it updated in place.
        Dim reopened As New List(Of PaymentDetail_Data)
        Assert.True(POSRewardAndRedeemPoint.CheckAndGetExistPayByRedeemPoint(db.DbUtil, db.Conn, bill, reopened, PayTypes(), 2))
        Assert.Equal({30D, 300D}, {reopened.Single().PayPrice, reopened(0).RedeemPoint})
        Assert.Equal(list(1).RedeemTransactionID, reopened(0).RedeemTransactionID)
        ' Zeroed so the next call can prove the existing line is rewritten in place. A second line
        ' appended to the list would fail the check below.
        list(1).PayPrice = 0
        Assert.True(POSRewardAndRedeemPoint.CheckAndGetExistPayByRedeemPoint(db.DbUtil, db.Conn, bill, list, PayTypes(), 2))
        ' Still two lines, with the redeem line restored to 30.00 from the database.
        Assert.Equal({20D, 30D}, list.Select(Function(p) p.PayPrice))

        InHostTransaction(Sub(tr)
                              Assert.True(POSRewardAndRedeemPoint.FinalizePayByRedeem(db.DbUtil, db.Conn, tr, bill, list, 1, "NOW()", ""))
                              ' Stamps receipt R0007 after finalizing, in the same transaction, so
                              ' the history row's ReceiptNumber carries it.
                              POSRewardAndRedeemPoint.SetTransactionReceiptNoForDiscountOrPaymentByRedeem(db.DbUtil, db.Conn, tr, 7, 1, Date.Today, "R0007", 1)
                          End Sub)
        Assert.Equal("7:2", Status("IsForPayment = 1"))
        Assert.StartsWith("R0007 : ", CStr(db.Value("SELECT ReceiptNumber FROM RewardPointHistory")))
    End Sub

    <Fact>
    Public Sub EndOfDayVoidsTheDaysHeldRedeemsAndGivesThePointsBackButLeavesClosedBillsAlone()
        ' Bill 7 gets a voucher (300) and a payment (100). Bill 8 gets a payment (100): 500 taken.
        RedeemVoucher(NewBill(7))
        PayPoints(NewBill(7))
        PayPoints(NewBill(8))
        ' Only bill 8 is finalized, so its redeem closes while both of bill 7's stay held.
        InHostTransaction(Sub(tr) POSRewardAndRedeemPoint.FinalizePayByRedeem(db.DbUtil, db.Conn, tr, NewBill(8), Nothing, 1, "NOW()", ""))
        Assert.Equal(500D, Points(1))

        POSRewardAndRedeemPoint.VoidHoldPaymentByRedeemWhenEndDay(db.DbUtil, db.Conn, Date.Today, 1, 1, 1)

        ' 500 + 300 + 100 = 900. The 100 of the closed bill 8 stays spent.
        Assert.Equal(900D, Points(1))
        ' Bill 7's two held redeems are given back: their PayForTransactionID is negated and their
        ' status is 3. Bill 8 stays "8:2".
        Assert.Equal("-7:3,-7:3,8:2", Status("1"))
    End Sub

    <Fact>
    Public Sub CancelNotCompletePaymentsClosesThoseOfClosedBillsVoidsThoseOfGoneBillsAndLeavesOpenBills()
        ' Three 100-point payments on bills 7, 8 and 9 leave 700.
        PayPoints(NewBill(7))
        PayPoints(NewBill(8))
        PayPoints(NewBill(9))
        ' Bill 7 is now a closed bill, bill 9 has gone altogether, and bill 8 is still open.
        db.Exec("INSERT INTO OrderTransaction (TransactionID, ComputerID, SaleDate, ShopID) VALUES (7, 1, CURDATE(), 1);" &
                "DELETE FROM OrderTransactionFront WHERE TransactionID IN (7, 9)")

        Assert.True(POSRewardAndRedeemPoint.CancelNotCompletePaymentByRedeem(db.DbUtil, db.Conn, 1, 1, Date.Today, 1))

        ' Closed bill 7 gets status 2, open bill 8 stays 9, and gone bill 9 gets 12.
        Assert.Equal("7:2,8:9,9:12", Status("1"))
        ' Only the voided payment of bill 9 returns: 700 + 100.
        Assert.Equal(800D, Points(1))
    End Sub

    <Fact>
    Public Sub DeletedOrVoidedRedeemsGiveTheirPointsBack()
        ' Two vouchers on bill 7 (600 points) and a payment on bill 8 (100) leave 300.
        Dim voucher As NextReceiptCouponVoucher_Data = RedeemVoucher(NewBill(7)).Single()
        RedeemVoucher(NewBill(7))
        Dim bill As Data_TransactionDetail = NewBill(8)
        Dim paid As PaymentDetail_Data = PayPoints(bill)
        Assert.Equal(300D, Points(1))

        ' Deleting the payment line returns 100 (→ 400) and marks it "-8:3".
        Assert.True(POSRewardAndRedeemPoint.DeletePaymentByRedeemFromList(db.DbUtil, db.Conn, bill, paid.RedeemTransactionID, paid.RedeemComputerID, 1, Date.Today, 1))
        Assert.Equal(400D, Points(1))
        Assert.Equal("-8:3", Status("IsForPayment = 1"))
        ' Deleting one voucher by type and number returns its 300 (→ 700).
        Assert.True(POSRewardAndRedeemPoint.DeleteDiscountFromRedeem(db.DbUtil, db.Conn, 5, voucher.VoucherNo, 1, Date.Today, 1))
        Assert.Equal(700D, Points(1))
        ' Voids the other held voucher of bill 7 (→ 1000), so both end as "-7:3".
        Assert.True(POSRewardAndRedeemPoint.VoidHoldDiscountFromRedeemAfterFinilizeThisTransaction(db.DbUtil, db.Conn, NewBill(7), 1, Date.Today, 1))
        Assert.Equal(1000D, Points(1))
        Assert.Equal("-7:3,-7:3", Status("IsForPayment = 2"))

        ' The closed redeems of a voided bill (its member already on it) are voided (status 5) in the host's transaction.
        bill.TransactionDiscountDetail.MemberDiscountID = 1
        ' Takes 100 points by payment and 300 by voucher again, both on bill 8, leaving 600.
        PayPoints(bill)
        RedeemVoucher(bill)
        Dim hasDiscount As Boolean
        InHostTransaction(Sub(tr)
                              POSRewardAndRedeemPoint.FinalizePayByRedeem(db.DbUtil, db.Conn, tr, bill, Nothing, 1, "NOW()", "")
                              ' Closes every held redeem, including the voucher, so both voids
                              ' below act on closed redeems.
                              db.DbUtil.sqlExecute("UPDATE RedeemPointOrderTransaction SET TransactionStatusID = 2 WHERE TransactionStatusID = 9", db.Conn, tr)
                              Assert.True(POSRewardAndRedeemPoint.VoidPaymentByRedeem(db.DbUtil, db.Conn, tr, 8, 1, 1, Date.Today, "NOW()", 1))
                              ' hasDiscount comes back through ByRef and reports that the bill had
                              ' a discount from redeem.
                              Assert.True(POSRewardAndRedeemPoint.VoidDiscountFromRedeem(db.DbUtil, db.Conn, tr, 8, 1, 1, Date.Today, "NOW()", 1, hasDiscount))
                          End Sub)
        Assert.True(hasDiscount)
        ' Both closed redeems give their points back: 600 + 100 + 300 = 1000.
        Assert.Equal(1000D, Points(1))
        Assert.Equal("8:5,8:5", Status("PayForTransactionID = 8"))
    End Sub

    <Fact>
    Public Sub MorePointsThanTheBalanceAreRefusedAndCancelLeavesTheBillUntouched()
        Dim list As New List(Of PaymentDetail_Data)
        Dim index As Integer = -1
        Dim submitEnabled As New List(Of Boolean)
        Cashier("frmPayByRedeem", Sub(f)
                                      ' M002 has only 50 points, below the 100-point button and
                                      ' the 300-point voucher.
                                      Type(f, "txtMemberCode", "M002")
                                      UiDriver.Click(f, "cmdKeyPadOk")
                                      UiDriver.Click(f, "xcmdRedeemPayment1")
                                      submitEnabled.Add(UiDriver.Find(Of Button)(f, "xcmdSubmitPayment").Enabled)
                                      ' Clicking a disabled button does nothing, so xcmdClose is
                                      ' what ends the dialog.
                                      UiDriver.Click(f, "xcmdSubmitPayment")
                                      UiDriver.Click(f, "xcmdClose")
                                  End Sub)
        ' Refused: false, nothing added to the list, and index left at its -1.
        Assert.False(POSRewardAndRedeemPoint.PayByRedeemPoint(db.DbUtil, db.Conn, NewBill(7), list, PayTypes(), 2, 100D, index))
        Assert.Empty(list)
        Assert.Equal(-1, index)

        Dim memberID As Integer
        Cashier("frmRedeemPointTransaction", Sub(f)
                                                 Type(f, "txtMemberCode", "M002")
                                                 UiDriver.Click(f, "cmdKeyPadOk")
                                                 UiDriver.Click(f, "cmdRedeemProduct1")
                                                 submitEnabled.Add(UiDriver.Find(Of Button)(f, "xcmdSubmitRedeemPoint").Enabled)
                                                 UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                                                 UiDriver.Click(f, "xcmdClose")
                                             End Sub)
        Assert.Empty(POSRewardAndRedeemPoint.RedeemPointDiscountInTransaction(db.DbUtil, db.Conn, NewBill(7), memberID))
        Assert.Equal(0, memberID)
        Assert.Equal({False, False}, submitEnabled)
        ' Neither refused attempt may leave any redeem row behind.
        Assert.Equal(0L, CLng(db.Value("SELECT COUNT(*) FROM RedeemPointOrderTransaction")))
        Assert.Equal(50D, Points(2))
    End Sub

    <Fact>
    Public Sub PointsWorthMoreThanTheBillAreCappedAtWhatItOwesOrRefused()
        ' With overpaying allowed, the cashier is asked to confirm (btnYes) and the payment is cut
        ' to what the bill owes.
        db.Exec("UPDATE RedeemPointSetting SET AllowRedeemAmountMorethanPaymentAmount = 1 WHERE RedeemID = 2")
        Dim list As New List(Of PaymentDetail_Data)
        Dim payPrice As Decimal
        Dim index As Integer
        AnswerMessages(1, "btnYes")
        Cashier("frmPayByRedeem", Sub(f)
                                      Type(f, "txtMemberCode", "M001")
                                      UiDriver.Click(f, "cmdKeyPadOk")
                                      UiDriver.Click(f, "xcmdRedeemPayment1")
                                      UiDriver.Click(f, "xcmdRedeemPayment2")
                                      ' 100 + 200 + 200 = 500 points = 50.00, more than the 25.60
                                      ' owed.
                                      UiDriver.Click(f, "xcmdRedeemPayment2")
                                      UiDriver.Click(f, "xcmdSubmitPayment")
                                  End Sub)
        Assert.True(POSRewardAndRedeemPoint.PayByRedeemPoint(db.DbUtil, db.Conn, NewBill(7), list, PayTypes(), 2, 25.6D, 1, "", payPrice, index))
        ' The line is capped at 25.60 while 260 points are taken, leaving 1000 − 260 = 740.
        Assert.Equal({25.6D, 25.6D, 260D}, {payPrice, list(index).PayPrice, list(index).RedeemPoint})
        Assert.Equal(740D, Points(1))

        db.Exec("UPDATE RedeemPointSetting SET AllowRedeemAmountMorethanPaymentAmount = 0 WHERE RedeemID = 2")
        AnswerMessages(1)
        Cashier("frmPayByRedeem", Sub(f)
                                      Type(f, "txtMemberCode", "M001")
                                      UiDriver.Click(f, "cmdKeyPadOk")
                                      ' 300 points = 30.00, more than the 25.40 owed. With
                                      ' overpaying now off, submit is refused with one OK box.
                                      Type(f, "txtRedeemPoint", "300")
                                      UiDriver.Click(f, "cmdKeyPadOk")
                                      UiDriver.Click(f, "xcmdSubmitPayment")
                                      UiDriver.Click(f, "xcmdClose")
                                  End Sub)
        Assert.False(POSRewardAndRedeemPoint.PayByRedeemPoint(db.DbUtil, db.Conn, NewBill(8), list, PayTypes(), 2, 25.4D, 1, "", payPrice, index))
        ' One box from each half of the test.
        Assert.Equal(2, messages.Count)
        ' Only the line from the first half. The refused payment adds nothing and takes no points.
        Assert.Single(list)
        Assert.Equal(740D, Points(1))
    End Sub

    <Fact>
    Public Sub PaymentPointsMustLieBetweenTheMinimumAndTheMaximum()
        ' Points must be 200 to 500 and the amount buttons are removed, so points must be keyed.
        ' The ProgramProperty change needs LoadSettings below to take effect.
        db.Exec("UPDATE RedeemPointSetting SET MinimumPaymentPoint = 200, MaximumPaymentPoint = 500 WHERE RedeemID = 2;" &
                "DELETE FROM RedeemPointPaymentAmountButton; UPDATE ProgramProperty SET PropertyValue = 1 WHERE PropertyID = 1098")
        db.LoadSettings()
        Dim list As New List(Of PaymentDetail_Data)
        Dim index As Integer
        ' Member search finds "Ann" and confirms M001, since no code is typed on the redeem
        ' dialog.
        UiDriver.OnForm(Of FrontCenterObjectLib.FormSearchMember)(Sub(f)
                                                                      Type(f, "txtSearch", "Ann")
                                                                      UiDriver.Click(f, "btnSearch")
                                                                      UiDriver.Click(f, "btnOK")
                                                                  End Sub)
        ' 100 (below 200) and 600 (above 500) are each refused with a box. Only 400 goes through.
        AnswerMessages(2)
        Cashier("frmPayByRedeem", Sub(f)
                                      UiDriver.Click(f, "xcmdSearchMember")
                                      For Each keys As String In {"100", "600", "400"}
                                          UiDriver.Find(Of TextBox)(f, "txtRedeemPoint").Focus()
                                          UiDriver.Click(f, "cmdKeyPadClear")
                                          For Each key As Char In keys
                                              ' Maps each digit to its keypad button, e.g. '4' →
                                              ' cmdKeyPadFour.
                                              UiDriver.Click(f, "cmdKeyPad" & {"Zero", "One", "Two", "Three", "Four", "Five", "Six", "Seven", "Eight", "Nine"}(Val(key)))
                                          Next
                                          UiDriver.Click(f, "cmdKeyPadOk")
                                          UiDriver.Click(f, "xcmdSubmitPayment")
                                      Next
                                  End Sub)
        Assert.True(POSRewardAndRedeemPoint.PayByRedeemPoint(db.DbUtil, db.Conn, NewBill(7), list, PayTypes(), 2, 100D, index))
        Assert.Equal(2, messages.Count)
        ' 400 points = 40.00 for member 1.
        Assert.Equal({40D, 400D, 1D}, {list(index).PayPrice, list(index).RedeemPoint, list(index).RedeemMemberID})
    End Sub

    <Fact>
    Public Sub WithMemberKeyingLockedASearchNeedsAStaffAndIsRecordedOnTheBill()
        ' Locks member keying in the shop settings, then reloads them.
        db.Exec("UPDATE ShopProperty SET LockInputMember = 1; UPDATE ProgramProperty SET PropertyValue = 1 WHERE PropertyID = 1098")
        db.LoadSettings()
        Dim list As New List(Of PaymentDetail_Data)
        Dim index As Integer
        ' The permission form takes member, staff code, password and reason before the search is
        ' allowed.
        UiDriver.OnForm(Of FrontCenterObjectLib.FormPermissionKeyMember)(Sub(f)
                                                                             Type(f, "txtMemberCode", "M001")
                                                                             Type(f, "txtStaffCode", "1")
                                                                             Type(f, "txtPassword", "1")
                                                                             Type(f, "txtReason", "card left at home")
                                                                             UiDriver.Click(f, "btnOK")
                                                                         End Sub)
        Cashier("frmPayByRedeem", Sub(f)
                                      UiDriver.Click(f, "xcmdSearchMember")
                                      UiDriver.Click(f, "xcmdRedeemPayment1")
                                      UiDriver.Click(f, "xcmdSubmitPayment")
                                  End Sub)
        Assert.True(POSRewardAndRedeemPoint.PayByRedeemPoint(db.DbUtil, db.Conn, NewBill(7), list, PayTypes(), 2, 100D, index))
        Assert.Equal(1, list(index).RedeemMemberID)
        ' The history row is expected to hold bill 7, member 1, staff 1, action type 42 and the
        ' typed reason.
        Assert.Equal("7,1,1,42,card left at home", CStr(db.Value("SELECT CONCAT_WS(',', TransactionID, MemberID, StaffID, ActionType, Reason) FROM ManualKeyInputMemberHistory")))
    End Sub
End Class
