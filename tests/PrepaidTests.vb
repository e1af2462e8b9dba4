Imports System.Threading
Imports POSRedeemPoint
Imports POSTypeClass

''' <summary>Prepaid cards through the host's entry points; dialogs answered through their controls.</summary>
Public Class PrepaidTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own TestDb holding the
    ''' rows the constructor seeds, and Dispose tears it down afterwards.
    ''' </summary>
    Private ReadOnly db As New TestDb
    ''' <summary>
    ''' Holds the watcher threads returned by UiDriver.OnForm, one per expected dialog. Dispose
    ''' aborts any still alive, so a watcher whose dialog never opened does not keep running after
    ''' the test.
    ''' </summary>
    Private ReadOnly answers As New List(Of Thread)
    ''' <summary>
    ''' Today as a quoted SQL literal in yyyy-MM-dd form, concatenated straight into statements. SQL
    ''' arithmetic such as - INTERVAL 1 DAY can follow it to give yesterday.
    ''' </summary>
    Private ReadOnly today As String = "'" & Date.Today.ToString("yyyy-MM-dd") & "'"
    ''' <summary>
    ''' An empty temporary file that receives the printer output, so the refund test can read back
    ''' what was printed. Dispose deletes it.
    ''' </summary>
    Private ReadOnly receiptFile As String = IO.Path.GetTempFileName()

    Public Sub New()
        ' Staff 1 (logged in) lacks the prepaid rights, so staff 2 has to authorise; card 1001 of member 7 holds 500.
        db.Exec("INSERT INTO Staffs (StaffID, StaffCode, StaffFirstName, StaffLastName, StaffPassword) VALUES (2, '2', 'Bo', 'Manager', '2');" &
                "DELETE FROM StaffPermission WHERE StaffID = 1;" &
                "INSERT INTO StaffPermission VALUES (2, 'EditPrepaidAmount_Front'), (2, 'MergeOrChangePrepaidCard_Front'), (2, 'RefundPrepaid');" &
                "INSERT INTO Members (MemberID, MemberCode, MemberFirstName, MemberLastName) VALUES (7, 'M007', 'Ann', 'Lee');" &
                "INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, CurrentAmountMoney, MemberID) VALUES (1, 1, '1001', 500, 7);")
        ' Receipt printing goes to the temporary file instead of a device, and the reprint
        ' assertions read it back with File.ReadAllText.
        POSOPOSPrintUtil.OPOSPrinter.OutputFile = receiptFile
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each watcher blocks while it waits for its form, so one whose dialog never appeared has
        ' to be aborted here.
        For Each th As Thread In answers
            If th.IsAlive Then th.Abort()
        Next
        db.Dispose()
        IO.File.Delete(receiptFile)
    End Sub

#Region "Cashier helpers"
    ''' <summary>Arranges the steps for the next open dialog of this class name (a picture of it when DIALOG_SHOTS names a folder).</summary>
    Private Sub Answer(ByVal formName As String, ByVal steps As Action(Of Form))
        ' The predicate matches the form's class name, not its caption, so formName must be the
        ' dialog type's name. A dialog shown modally blocks its caller, so each Answer has to be
        ' registered before the call or click that shows that dialog. Nested Answer calls inside
        ' steps follow the same rule. The picture is taken before steps run, so it shows the
        ' dialog as it first opened.
        answers.Add(UiDriver.OnForm(Function(f) f.GetType().Name = formName,
            Sub(f)
                UiDriver.Shot(formName)
                steps(f)
            End Sub))
    End Sub

    Private Sub Authorise()
        ' Staff 2, given the prepaid permissions in the constructor, answers the authorisation
        ' prompt. The adjust history later records StaffID 2 as a result.
        Answer("AuthorizeForm", Sub(f)
                                    KeyIn(f, "txtStaffCode", "2")
                                    KeyIn(f, "txtPassword", "2")
                                    UiDriver.Click(f, "btnOK")
                                End Sub)
    End Sub

    Private Sub OkMessage(ByVal seen As List(Of String))
        ' The message label's text is recorded before OK is pressed. Assertions can then check
        ' which message appeared, and the modal message form is dismissed so the code under test
        ' resumes.
        Answer("MessageForm", Sub(f)
                                  seen.Add(TextOf(f, "lblMessage"))
                                  UiDriver.Click(f, "btnOK")
                              End Sub)
    End Sub

    Private Shared Sub KeyIn(ByVal f As Control, ByVal name As String, ByVal value As String, Optional ByVal enter As Boolean = False)
        Dim box As TextBox = UiDriver.Find(Of TextBox)(f, name)
        ' Focus comes first so that controls acting on the focused box, such as the on-screen
        ' keypad, target this field.
        box.Focus()
        box.Text = value
        ' Setting Text raises no KeyPress. For enter, the protected Control.OnKeyPress is
        ' therefore invoked through reflection with character 13, which runs the form's Enter
        ' handling as if the key had been typed.
        If enter Then GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, New Object() {New KeyPressEventArgs(ChrW(13))})
    End Sub

    Private Shared Function TextOf(ByVal f As Control, ByVal name As String) As String
        ' Controls.Find with True searches nested containers. Indexing (0) throws when no control
        ' has that name, so the test fails rather than getting empty text.
        Return f.Controls.Find(name, True)(0).Text
    End Function

    Private Shared Sub PickFirst(ByVal f As Control, ByVal button As String)
        ' Dialogs act on the selected row of lvwBillNumber, so the first row is selected before
        ' the button is clicked.
        UiDriver.Find(Of ListView)(f, "lvwBillNumber").Items(0).Selected = True
        UiDriver.Click(f, button)
    End Sub

    Private Function Balance(ByVal cardNo As String) As Decimal
        ' Deleted = 0 skips cards retired by a move or merge, so a card number finds the live card
        ' only.
        Return CDec(db.Value("SELECT CurrentAmountMoney FROM PrepaidCardInfo WHERE Deleted = 0 AND CardNo = '" & cardNo & "'"))
    End Function

    ''' <summary>Bill 50 topped card 1001 up by 500 (receipt TP001), leaving 800 on it.</summary>
    Private Sub SeedTopupBill()
        ' Order 50 is closed (status 2), and its history row takes the card from 300 to 800:
        ' PreviousAmount 300 plus Amount 500. The final UPDATE sets the card to the same 800, so
        ' history and balance agree.
        db.Exec("INSERT INTO OrderTransaction (TransactionID, ComputerID, SaleDate, ShopID, DocType, ReceiptYear, ReceiptMonth, ReceiptID, CloseComputerID, TransactionStatusID) VALUES (50, 1, " & today & ", 1, 1, 2024, 5, 12, 1, 2);" &
                "INSERT INTO PrepaidCardTopupDetail (TransactionID, ComputerID, CardID, CardProductLevelID, MemberID, ShopID, TopupDate, TotalTopupAmount) VALUES (50, 1, 1, 1, 7, 1, " & today & ", 500);" &
                "INSERT INTO PrepaidCardHistory (HistoryID, HistoryComputerID, CardID, ProductLevelID, PrepaidType, Amount, PreviousAmount, PrepaidDate, ReceiptNumber, TransactionID, ComputerID) VALUES ('h50', 1, 1, 1, 1, 500, 300, " & today & ", 'TP001', 50, 1);" &
                "UPDATE PrepaidCardInfo SET CurrentAmountMoney = 800 WHERE CardID = 1")
    End Sub

    Private Shared Function Bill(ByVal transID As Integer, ByVal total As Decimal, ByVal memberID As Integer) As Data_TransactionDetail
        ' Only the fields the prepaid code reads are filled: the transaction and computer IDs, the
        ' sale date, the grand total, and the member in MemberDiscountID. A memberID of 0 makes a
        ' bill without a member, which the member-only checks refuse.
        Dim trans As New Data_TransactionDetail With {.TransactionID = transID, .ComputerID = 1, .SaleDate = Date.Today}
        trans.TransactionSummary.fGrandTotalPrice = total
        trans.TransactionDiscountDetail.MemberDiscountID = memberID
        Return trans
    End Function

    Private Function PayTypes() As DataTable
        ' Ordered by PayTypeID so the table is stable. Prepaid payments come back with PayTypeID 9
        ' from it.
        Return db.Table("SELECT * FROM PayType ORDER BY PayTypeID")
    End Function
#End Region

    <Fact>
    Public Sub BackOfficeFindsACardByItsSwipeAdjustsItAndMovesItToANewCard()
        Dim shown As New List(Of String)
        ' All three watchers are set before the entry point opens frmPrepaidInfo. The
        ' authorisation one is used by the first prompt, and the staff who answers it is the
        ' StaffID 2 later found on the adjustment.
        Authorise()
        Answer("frmAdjustPrepaidAmount", Sub(f)
                                             ' With enter, 100 is applied to the card's 500,
                                             ' giving the 600 the info form shows afterwards.
                                             KeyIn(f, "txtAdjustAmount", "100", True)
                                             KeyIn(f, "txtNote", "count fix")
                                             UiDriver.Click(f, "xcmdSubmit")
                                         End Sub)
        Answer("frmPrepaidInfo", Sub(f)
                                     ' The swipe carries the card number between track sentinels
                                     ' (';' start, '=' separator, '?' end). Finding card 1001 from
                                     ' it shows that the form extracts the number.
                                     KeyIn(f, "txtPrepaidCardNo", ";1001=4912?", True)
                                     shown.Add(TextOf(f, "txtCurrentPrepaidAmount"))
                                     shown.Add(TextOf(f, "txtMemberCode"))
                                     UiDriver.Click(f, "xcmdEditPrepaidAmount")
                                     shown.Add(TextOf(f, "txtCurrentPrepaidAmount"))
                                     ' The move needs a second authorisation, so a fresh watcher
                                     ' is registered here, after the first has been used. The move
                                     ' dialog's watcher is registered before the click that opens
                                     ' it.
                                     Authorise()
                                     Answer("frmChangeMergePrepaidInfo", Sub(g)
                                                                             ' 2002 has no row in PrepaidCardInfo, so the balance
                                                                             ' moves to a new card and the total shown is the
                                                                             ' whole 600 carried over.
                                                                             KeyIn(g, "txtChangeToPrepaidCardNo", "2002", True)
                                                                             shown.Add(TextOf(g, "txtPrepaidTotalAmount"))
                                                                             KeyIn(g, "txtNote", "lost card")
                                                                             UiDriver.Click(g, "xcmdSubmit")
                                                                         End Sub)
                                     UiDriver.Click(f, "xcmdMergePrepaidCard")
                                     ' After the move, the form shows the new card number.
                                     shown.Add(TextOf(f, "txtPrepaidCardNo"))
                                     UiDriver.Click(f, "cmdCancel")
                                 End Sub)

        POSRewardAndRedeemPoint.Prepaid_ManagePrepaidInfo(db.DbUtil, db.Conn)

        ' The expected values are balance 500 and member M007 on lookup, 600 after the +100
        ' adjustment, 600 carried to the new card, and 2002 as the card shown afterwards.
        Assert.Equal({"500.00", "M007", "600.00", "600.00", "2002"}, shown)
        Dim adjust As DataRow = db.Table("SELECT * FROM PrepaidCardHistory WHERE CardID = 1 AND PrepaidComment = 'count fix'").Rows(0)
        ' PrepaidType 5 marks the adjustment: +100 on a previous 500, made by authorising staff 2.
        Assert.Equal({5D, 100D, 500D, 2D}, {CDec(adjust("PrepaidType")), CDec(adjust("Amount")), CDec(adjust("PreviousAmount")), CDec(adjust("StaffID"))})
        Assert.Equal(600D, Balance("2002"))
        ' The new card keeps member 7 and the old one is flagged deleted. MoveCardType 1 records a
        ' move to a new card, against 2 for the merge in the next test.
        Assert.Equal(7, CInt(db.Value("SELECT MemberID FROM PrepaidCardInfo WHERE CardNo = '2002'")))
        Assert.Equal(1, CInt(db.Value("SELECT Deleted FROM PrepaidCardInfo WHERE CardNo = '1001'")))
        Assert.Equal(600D, CDec(db.Value("SELECT NewPrepaidAmount FROM PrepaidCard_MoveHistory WHERE CardID = 1 AND MoveCardType = 1")))
    End Sub

    <Fact>
    Public Sub MergeIntoAnExistingCardAddsTheBalances()
        ' Card 2002 already exists with 150 and no member, which turns the move into a merge.
        db.Exec("INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, CurrentAmountMoney) VALUES (2, 1, '2002', 150)")
        Dim shown As New List(Of String)
        Answer("frmPrepaidInfo", Sub(f)
                                     KeyIn(f, "txtPrepaidCardNo", "1001", True)
                                     ' Authorise is set inside the info form's steps, so it waits
                                     ' for the merge prompt.
                                     Authorise()
                                     Answer("frmChangeMergePrepaidInfo", Sub(g)
                                                                             KeyIn(g, "txtChangeToPrepaidCardNo", "2002", True)
                                                                             shown.Add(TextOf(g, "txtPrepaidTotalAmount"))
                                                                             KeyIn(g, "txtNote", "one card")
                                                                             UiDriver.Click(g, "xcmdSubmit")
                                                                         End Sub)
                                     UiDriver.Click(f, "xcmdMergePrepaidCard")
                                     shown.Add(TextOf(f, "txtCurrentPrepaidAmount"))
                                     UiDriver.Click(f, "cmdCancel")
                                 End Sub)

        POSRewardAndRedeemPoint.Prepaid_ManagePrepaidInfo(db.DbUtil, db.Conn)

        ' 500 + 150 = 650, shown both in the merge dialog and on the info form afterwards.
        Assert.Equal({"650.00", "650.00"}, shown)
        Assert.Equal(650D, Balance("2002"))
        ' The target card remembers the merged card number and the move history records type 2.
        ' Card 1001 ends with zero balance and Deleted = 1, and CONCAT shows the decimal with four
        ' places.
        Assert.Equal("1001", db.Value("SELECT OldCardNo FROM PrepaidCardInfo WHERE CardID = 2"))
        Assert.Equal(2, CInt(db.Value("SELECT MoveCardType FROM PrepaidCard_MoveHistory WHERE ToCardID = 2")))
        Assert.Equal("0.0000/1", db.Value("SELECT CONCAT(CurrentAmountMoney, '/', Deleted) FROM PrepaidCardInfo WHERE CardID = 1"))
    End Sub

    <Fact>
    Public Sub RefundFromATopupReceiptIsCappedAtTheTopupPrintedAndReprinted()
        SeedTopupBill()
        ' A second top-up, 200 on receipt TP002 of bill 51, gives the refund dialog two receipts
        ' to choose from. The card balance stays at the 800 the seed set.
        db.Exec("INSERT INTO PrepaidCardTopupDetail (TransactionID, ComputerID, CardID, CardProductLevelID, MemberID, ShopID, TopupDate, TotalTopupAmount) VALUES (51, 1, 1, 1, 7, 1, " & today & ", 200);" &
                "INSERT INTO PrepaidCardHistory (HistoryID, HistoryComputerID, CardID, ProductLevelID, PrepaidType, Amount, PreviousAmount, PrepaidDate, ReceiptNumber, TransactionID, ComputerID) VALUES ('h51', 1, 1, 1, 1, 200, 600, " & today & ", 'TP002', 51, 1)")
        db.Exec("UPDATE ShopProperty SET RefundFromTopupReceiptFeature = 1")
        ' Settings are reloaded so the flag just written to ShopProperty takes effect. With it,
        ' the same entry point opens frmManagePrepaidOption here rather than frmPrepaidInfo.
        db.LoadSettings()
        Dim shown As New List(Of String)
        Answer("frmManagePrepaidOption", Sub(o)
                                             Authorise()
                                             Answer("frmRefundPrepaidDetail", Sub(r)
                                                                                  KeyIn(r, "txtPrepaidCardNo", "1001", True)
                                                                                  ' The first row is bill 50's receipt, the one whose
                                                                                  ' AlreadyRefundAmount ends at 500.
                                                                                  PickFirst(r, "cmdSelectBill")
                                                                                  ' 900 is asked for, but the box shows 500, because
                                                                                  ' the refund is capped at that receipt's 500 top-up.
                                                                                  KeyIn(r, "txtRefundAmount", "900", True)
                                                                                  shown.Add(TextOf(r, "txtRefundAmount"))
                                                                                  KeyIn(r, "txtRefundNote", "customer left")
                                                                                  UiDriver.Click(r, "xcmdRefundPrepaid")
                                                                                  ' This watcher is registered after the refund and
                                                                                  ' before the reprint button that opens the
                                                                                  ' completed-refunds dialog. There the new refund's
                                                                                  ' number is read and the bill reprinted.
                                                                                  Answer("frmDisplayCompletePrepaidRefundDetail", Sub(d)
                                                                                                                                      UiDriver.Click(d, "cmdSearchBill")
                                                                                                                                      PickFirst(d, "cmdSelectBill")
                                                                                                                                      shown.Add(TextOf(d, "txtReceiptNumber"))
                                                                                                                                      UiDriver.Click(d, "xcmdReprintBill")
                                                                                                                                      UiDriver.Click(d, "cmdClose")
                                                                                                                                  End Sub)
                                                                                  UiDriver.Click(r, "xcmdReprintRefund")
                                                                                  ' A second refund, from the other receipt, starts from the balance the first one left.
                                                                                  UiDriver.Find(Of ListView)(r, "lvwBillNumber").Items(1).Selected = True
                                                                                  UiDriver.Click(r, "cmdSelectBill")
                                                                                  KeyIn(r, "txtRefundAmount", "100", True)
                                                                                  KeyIn(r, "txtRefundNote", "second card")
                                                                                  db.Exec("UPDATE PrepaidCardInfo SET CurrentAmountMoney = CurrentAmountMoney - 50 WHERE CardID = 1") ' another till's payment
                                                                                  ' The balance works out as 800 minus the 500 first
                                                                                  ' refund = 300, minus the 50 taken elsewhere = 250,
                                                                                  ' minus this 100 refund = 150, the final figure
                                                                                  ' asserted. The refund therefore works from the
                                                                                  ' balance stored at submit, not the 300 the dialog
                                                                                  ' loaded.
                                                                                  UiDriver.Click(r, "xcmdRefundPrepaid")
                                                                                  UiDriver.Click(r, "xcmdClose")
                                                                              End Sub)
                                             UiDriver.Click(o, "xcmdRefundTopup")
                                             UiDriver.Click(o, "xcmdCancel")
                                         End Sub)

        POSRewardAndRedeemPoint.Prepaid_ManagePrepaidInfo(db.DbUtil, db.Conn)

        ' The number is RF, a two-digit year and month, then a five-digit sequence. 00001 matches
        ' the ReceiptID 1 asserted below.
        Dim refundNo As String = "RF" & Date.Today.ToString("yyMM") & "00001"
        Assert.Equal({"500.00", refundNo}, shown)
        Dim refund As DataRow = db.Table("SELECT * FROM PrepaidCardRefundDetail").Rows(0)
        ' The first refund row holds 500 refunded, leaving 300 (800 - 500), by staff 2, numbered
        ' in today's year and month.
        Assert.Equal({500D, 300D, 2D, CDec(Date.Today.Year), CDec(Date.Today.Month), 1D}, {CDec(refund("RefundAmount")), CDec(refund("AfterRefundAmount")),
                     CDec(refund("RefundStaffID")), CDec(refund("ReceiptYear")), CDec(refund("ReceiptMonth")), CDec(refund("ReceiptID"))})
        ' Bill 50's top-up records the full 500 as refunded.
        Assert.Equal(500D, CDec(db.Value("SELECT AlreadyRefundAmount FROM PrepaidCardTopupDetail WHERE TransactionID = 50")))
        Assert.Equal(150D, Balance("1001"))
        Assert.Equal(refundNo, db.Value("SELECT ReceiptNumber FROM PrepaidCardHistory WHERE PrepaidType = 7 AND Amount = -500"))
        Dim printed As String = IO.File.ReadAllText(receiptFile)
        ' Two matches of the refund number show it printed twice, once on submit and once on
        ' reprint.
        Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(printed, refundNo).Count)
        Assert.Contains("พิมพ์ซ้ำ", printed)
    End Sub

    ''' <summary>Adds prepaid product 900 + n (top-up per unit, days to expiry) as order line n of bill 60 and tops it up through the dialog.</summary>
    Private Function TopupLine(ByVal orderID As Integer, ByVal perUnit As Decimal, ByVal expireDays As Integer, ByVal cardNo As String, ByVal shown As List(Of String)) As Boolean
        ' orderID serves as the ProductPrepaidID, the order line ID and, through 900 + orderID,
        ' the ProductID. & binds more loosely than +, so orderID 1 gives product 901.
        db.Exec("INSERT INTO ProductPrepaidSetting (ProductPrepaidID, ProductID, AddPrepaidAmount, ExpireDateAfterCreate) VALUES (" & orderID & ", " & 900 + orderID & ", " & perUnit & ", " & expireDays & ");" &
                "INSERT INTO OrderDetailFront (TransactionID, ComputerID, OrderDetailID, ProductID, OrderStatusID, Amount) VALUES (60, 1, " & orderID & ", " & 900 + orderID & ", 1, 1)")
        ' Registered before the call below, which opens frmTopupPrepaid for the card number and
        ' waits until it is submitted.
        Answer("frmTopupPrepaid", Sub(f)
                                      KeyIn(f, "txtPrepaidCardNo", cardNo, True)
                                      shown.Add(TextOf(f, "lblPrepaidCardStatus"))
                                      shown.Add(TextOf(f, "txtPrepaidTotalAmount"))
                                      UiDriver.Click(f, "xcmdSubmitTopupPrepaid")
                                  End Sub)
        Dim result As String = ""
        Dim product As DataTable = db.Table("SELECT * FROM ProductPrepaidSetting WHERE ProductID = " & 900 + orderID)
        ' Records only the pending top-up for line orderID of bill 60. The card is credited by
        ' Prepaid_FinalizeTopupData when the bill closes.
        Return POSRewardAndRedeemPoint.Prepaid_TopupPrepaidWhenAddProduct(db.DbUtil, db.Conn, 60, 1, orderID, 7, 1D, perUnit, product, result)
    End Function

    Private Function FinalizeTopup() As Boolean
        Dim result As String = ""
        Using trans As MySqlTransaction = db.Conn.BeginTransaction()
            ' Assigning to the function name sets the return value. The transaction is committed
            ' whatever it returns, and callers assert the result. NOW() is passed as text for the
            ' date.
            FinalizeTopup = POSRewardAndRedeemPoint.Prepaid_FinalizeTopupData(db.DbUtil, db.Conn, trans, 60, 1, "INV00060", 1, "NOW()", result)
            trans.Commit()
        End Using
    End Function

    <Fact>
    Public Sub TopupCreditsTheCardAtBillClose()
        Dim shown As New List(Of String)
        Assert.True(TopupLine(1, 300D, 0, "1001", shown))
        ' Before finalising, the top-up exists only as a pending 300 row in
        ' OrderPrepaidTopupInfoFront, and the card still holds 500.
        Assert.Equal(1, CInt(db.Value("SELECT CardID FROM OrderPrepaidTopupInfoFront WHERE TransactionID = 60 AND OrderDetailID = 1 AND TopupAmount = 300")))
        Assert.Equal(500D, Balance("1001"))

        Assert.True(FinalizeTopup())

        ' The status label is the known-card text, unlike the one shown for 3003 in the next test,
        ' and the total is 500 + 300 = 800.
        Assert.Equal({"-- เติมเงินในบัตรเก่า --", "800.00"}, shown)
        Assert.Equal(800D, Balance("1001"))
        Dim hist As DataRow = db.Table("SELECT * FROM PrepaidCardHistory WHERE TransactionID = 60").Rows(0)
        ' Type 1 is the top-up: 300 on a previous 500, stamped with the receipt number passed to
        ' finalise.
        Assert.Equal({"1", "300.0000", "500.0000", "INV00060"}, {CStr(hist("PrepaidType")), CStr(hist("Amount")), CStr(hist("PreviousAmount")), CStr(hist("ReceiptNumber"))})
        Assert.Equal(300D, CDec(db.Value("SELECT TotalTopupAmount FROM PrepaidCardTopupDetail WHERE TransactionID = 60 AND CardID = 1 AND TransactionStatusID = 2")))
    End Sub

    <Fact>
    Public Sub TopupOfAnUnknownCardNumberCreatesTheCardWithTheProductsExpiry()
        Dim shown As New List(Of String)
        ' 3003 has no card row, and the product gives 30 days to expiry.
        Assert.True(TopupLine(1, 200D, 30, "3003", shown))
        Assert.True(FinalizeTopup())

        Assert.Equal({"-- เติมเงินบัตรใหม่ --", "200.00"}, shown)
        Dim card As DataRow = db.Table("SELECT * FROM PrepaidCardInfo WHERE CardNo = '3003'").Rows(0)
        ' The created card takes the next CardID, 2, with the 200 top-up as its balance and member
        ' 7.
        Assert.Equal({2D, 200D, 7D}, {CDec(card("CardID")), CDec(card("CurrentAmountMoney")), CDec(card("MemberID"))})
        ' Expiry is 29 days after today for 30 days, so the day of creation counts as the first.
        Assert.Equal(Date.Today.AddDays(29), CDate(card("ExpireDate")))
        Assert.Equal(0D, CDec(db.Value("SELECT PreviousAmount FROM PrepaidCardHistory WHERE CardID = 2 AND PrepaidType = 1")))
    End Sub

    <Fact>
    Public Sub PayByCardFromATopupReceiptIsStampedPrintedAndDeletedBack()
        SeedTopupBill()
        ' With this setting, entering the card on the pay dialog opens a receipt picker. Its
        ' watcher is set inside the pay dialog's steps, before the card number is keyed.
        db.Exec("UPDATE ShopProperty SET SelectTopupReceiptWhenPayment = 1")
        db.LoadSettings()
        Dim trans As Data_TransactionDetail = Bill(70, 300D, 7)
        Dim payments As New List(Of PaymentDetail_Data)
        Dim shown As New List(Of String)
        Answer("frmPayByPrepaid", Sub(f)
                                      Answer("frmSelectTopupReceiptForPayment", Sub(s) PickFirst(s, "cmdSelectBill"))
                                      KeyIn(f, "txtPrepaidCardNo", "1001", True)
                                      ' 300 is to pay for bill 70 and 500 = 800 - 300 is left,
                                      ' both worked out from the 800 read on lookup.
                                      shown.Add(TextOf(f, "txtPayAmount"))
                                      shown.Add(TextOf(f, "txtPrepaidAmountLeft"))
                                      db.Exec("UPDATE PrepaidCardInfo SET CurrentAmountMoney = 750 WHERE CardID = 1") ' another till takes 50 meanwhile
                                      UiDriver.Click(f, "xcmdSubmitPayment")
                                  End Sub)
        Dim payPrice As Decimal, index As Integer
        Assert.True(POSRewardAndRedeemPoint.PayByPrepaid(db.DbUtil, db.Conn, trans, payments, PayTypes(), 1, 300D, 2, "ok", payPrice, index))

        Assert.Equal({"300.00", "500.00"}, shown)
        Dim line As PaymentDetail_Data = payments(index)
        ' The payment line has PayTypeID 9, 300 paid from card 1 as EDCPayDetailID 1, and 450
        ' left. 450 is 750 - 300, so the deduction uses the balance stored at submit, not the 800
        ' the dialog read.
        Assert.Equal({9D, 300D, 1D, 1D, 450D}, {CDec(line.PayTypeID), line.PayPrice, CDec(line.CardID), CDec(line.EDCPayDetailID), line.CardCurrentAmountMoney})
        Assert.Equal(300D, payPrice)
        Assert.Equal(450D, Balance("1001"))
        ' Type 2 is the payment, from a previous 750. PrepaidComment carries TP001, the receipt
        ' chosen in the picker.
        Assert.Equal("TP001", db.Value("SELECT PrepaidComment FROM PrepaidCardHistory WHERE TransactionID = 70 AND PrepaidType = 2 AND Amount = -300 AND PreviousAmount = 750"))
        Assert.True(POSRewardAndRedeemPoint.Prepaid_CheckCanPayTransaction(db.DbUtil, db.Conn, trans))

        Dim result As String = ""
        Using dbTrans As MySqlTransaction = db.Conn.BeginTransaction()
            ' Finalising stamps the bill's receipt number and staff 2 onto the payment's history
            ' row.
            Assert.True(POSRewardAndRedeemPoint.Prepaid_FinalizePayByPrepaid(db.DbUtil, db.Conn, dbTrans, trans, payments, "INV00070", 2, "NOW()", result))
            dbTrans.Commit()
        End Using
        Assert.Equal("INV00070/2", db.Value("SELECT CONCAT(ReceiptNumber, '/', StaffID) FROM PrepaidCardHistory WHERE TransactionID = 70"))
        ' With False, the print rows are the sale's history: card 1001, -300, leaving 450.
        Dim printRows As DataTable = POSRewardAndRedeemPoint.Prepaid_CardHistoryForPrintReceipt(db.DbUtil, db.Conn, 70, 1, False)
        Assert.Equal({"1001", "-300.0000", "450.0000"}, {CStr(printRows.Rows(0)("CardNo")), CStr(printRows.Rows(0)("Amount")), CStr(printRows.Rows(0)("CurrentAmountMoney"))})

        ' Removing the payment line by its EDCPayDetailID puts 300 back: 450 + 300 = 750.
        Assert.True(POSRewardAndRedeemPoint.Prepaid_DeletePaymentByPrepaidFromList(db.DbUtil, db.Conn, trans, 1, 1, line.EDCPayDetailID, 2, Date.Today, 1))
        Assert.Equal(750D, Balance("1001"))
        ' The transaction's history then holds a type 4 row crediting 300 and a type 6 row with
        ' the -300, and no type 2 row any more.
        Assert.Equal("4:300.0000,6:-300.0000", db.Value("SELECT GROUP_CONCAT(PrepaidType, ':', Amount ORDER BY PrepaidType) FROM PrepaidCardHistory WHERE TransactionID = 70"))
        ' Member 7's card list still has its one card.
        Assert.Equal(1, POSRewardAndRedeemPoint.Prepaid_GetPrepaidForThisMember(db.DbUtil, db.Conn, 7).Rows.Count)
    End Sub

    <Fact>
    Public Sub PayDialogRefusesAnExpiredOrInactiveCard()
        ' 4004 is activated but expired yesterday. 5005 has no expiry but is inactive.
        db.Exec("INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, CurrentAmountMoney, ExpireDate, Activated) VALUES (4, 1, '4004', 900, " & today & " - INTERVAL 1 DAY, 1), (5, 1, '5005', 900, NULL, 0)")
        Dim messages As New List(Of String)
        Dim submit As New List(Of Boolean)
        Answer("frmPayByPrepaid", Sub(f)
                                      For Each cardNo As String In {"4004", "5005"}
                                          ' Each card number raises a message, so its watcher is
                                          ' set before the Enter that looks the card up.
                                          OkMessage(messages)
                                          KeyIn(f, "txtPrepaidCardNo", cardNo, True)
                                          ' The submit button must stay disabled for both cards.
                                          submit.Add(UiDriver.Find(Of Button)(f, "xcmdSubmitPayment").Enabled)
                                      Next
                                      UiDriver.Click(f, "xcmdClose")
                                  End Sub)
        Dim payments As New List(Of PaymentDetail_Data)
        Dim payPrice As Decimal, index As Integer
        ' Closing the dialog without paying makes PayByPrepaid return False.
        Assert.False(POSRewardAndRedeemPoint.PayByPrepaid(db.DbUtil, db.Conn, Bill(71, 100D, 0), payments, PayTypes(), 1, 100D, 0, "", payPrice, index))

        Assert.Equal(2, messages.Count)
        Assert.StartsWith("Prepaid นี้หมดอายุตั้งแต่วันที่", messages(0))
        Assert.Equal("Prepaid นี้ไม่อยู่ในสถานะใช้งานได้แล้ว", messages(1))
        Assert.Equal({False, False}, submit)
        ' Neither card produced a payment line or any history row.
        Assert.Empty(payments)
        Assert.Equal(0, CInt(db.Value("SELECT COUNT(*) FROM PrepaidCardHistory")))
    End Sub

    <Fact>
    Public Sub PayDialogRefusesAKeypadAmountAboveTheCardsBalance()
        ' Card 1001 holds 500, the bill 700: 600 tapped on the keypad, then OK.
        Dim messages As New List(Of String)
        Answer("frmPayByPrepaid", Sub(f)
                                      KeyIn(f, "txtPrepaidCardNo", "1001", True)
                                      ' Focus moves to the pay amount so the keypad buttons type
                                      ' into it. Clear, then 6, 0, 0 make 600, which is over card
                                      ' 1001's 500.
                                      UiDriver.Find(Of TextBox)(f, "txtPayAmount").Focus()
                                      For Each key As String In {"Clear", "Six", "Zero", "Zero"}
                                          UiDriver.Click(f, "cmdKeyPad" & key)
                                      Next
                                      ' The shortfall message watcher is set before OK, which
                                      ' raises it.
                                      OkMessage(messages)
                                      UiDriver.Click(f, "xcmdSubmitPayment")
                                      UiDriver.Click(f, "xcmdClose")
                                  End Sub)
        Dim payments As New List(Of PaymentDetail_Data)
        Dim payPrice As Decimal, index As Integer
        Assert.False(POSRewardAndRedeemPoint.PayByPrepaid(db.DbUtil, db.Conn, Bill(73, 700D, 7), payments, PayTypes(), 1, 700D, 0, "", payPrice, index))

        Assert.Equal("จำนวนเงินของ Prepaid นี้ไม่เพียงพอกับจำนวนเงินที่ป้อน", Assert.Single(messages))
        Assert.Empty(payments)
        ' The refusal leaves the card at 500 and writes no history.
        Assert.Equal(500D, Balance("1001"))
        Assert.Equal(0, CInt(db.Value("SELECT COUNT(*) FROM PrepaidCardHistory")))
    End Sub

    <Fact>
    Public Sub ABillWithATopupRefusesPrepaidPaymentAndAMemberOnlyTopupNeedsAMember()
        db.Exec("INSERT INTO ProductPrepaidSetting (ProductPrepaidID, ProductID, AddPrepaidAmount, ForMemberOnly) VALUES (1, 901, 100, 1);" &
                "INSERT INTO OrderDetailFront (TransactionID, ComputerID, OrderDetailID, ProductID, OrderStatusID, Amount) VALUES (72, 1, 1, 901, 1, 1)")
        Dim messages As New List(Of String)
        ' Only the first call below shows a message. The next two pass without one, and the second
        ' watcher is set just before the member-less check.
        OkMessage(messages)
        ' With a final argument of 1, prepaid payment is refused because the bill contains a
        ' top-up. With 0 it is allowed.
        Assert.False(POSRewardAndRedeemPoint.Prepaid_CanPayThisPayment(db.DbUtil, db.Conn, Bill(72, 100D, 7), PayTypes(), 1))
        Assert.True(POSRewardAndRedeemPoint.Prepaid_CanPayThisPayment(db.DbUtil, db.Conn, Bill(72, 100D, 7), PayTypes(), 0))
        Assert.True(POSRewardAndRedeemPoint.Prepaid_CheckCanPayTransaction(db.DbUtil, db.Conn, Bill(72, 100D, 7)))
        OkMessage(messages)
        ' Member 0 means no member, so the member-only top-up makes the whole bill unpayable.
        Assert.False(POSRewardAndRedeemPoint.Prepaid_CheckCanPayTransaction(db.DbUtil, db.Conn, Bill(72, 100D, 0)))
        Assert.Equal(2, messages.Count)
        Assert.StartsWith("เนื่องจากมีรายการการเติมเงิน Prepaid", messages(0))
        Assert.StartsWith("ไม่สามารถให้ทำการจ่ายเงินได้", messages(1))
    End Sub

    ''' <summary>Bill 80 topped card 1001 up by 300 (500 to 800) and paid 100 from it; the card now holds balance.</summary>
    Private Sub SeedTopupAndPaymentBill(ByVal balance As Decimal)
        ' The top-up takes the card from 500 to 800 with 300, then the payment takes 100 from 800.
        ' The card is left at balance, which is 700 when nothing else was spent.
        db.Exec("INSERT INTO PrepaidCardTopupDetail (TransactionID, ComputerID, CardID, CardProductLevelID, MemberID, ShopID, TopupDate, TotalTopupAmount) VALUES (80, 1, 1, 1, 7, 1, " & today & ", 300);" &
                "INSERT INTO PrepaidCardHistory (HistoryID, HistoryComputerID, CardID, ProductLevelID, PrepaidType, Amount, PreviousAmount, PrepaidDate, ReceiptNumber, TransactionID, ComputerID, OrderID, MemberID) VALUES " &
                "('t80', 1, 1, 1, 1, 300, 500, " & today & ", 'INV80', 80, 1, 1, 7), ('p80', 1, 1, 1, 2, -100, 800, " & today & ", 'INV80', 80, 1, 1, 7);" &
                "UPDATE PrepaidCardInfo SET CurrentAmountMoney = " & balance & " WHERE CardID = 1")
    End Sub

    <Fact>
    Public Sub VoidOfABillPutsTopupAndPaymentBackOnTheCard()
        ' 700 is the balance the seeded bill leaves: 500 + 300 - 100.
        SeedTopupAndPaymentBill(700D)
        Dim note As String = "", hasPrepaid As Boolean
        Assert.True(POSRewardAndRedeemPoint.Prepaid_CheckCanVoidTransaction(db.DbUtil, db.Conn, 80, 1, note, hasPrepaid))
        Assert.True(hasPrepaid)

        Using trans As MySqlTransaction = db.Conn.BeginTransaction()
            ' Voiding takes the 300 top-up back and returns the 100 payment: 700 - 300 + 100 =
            ' 500.
            Assert.True(POSRewardAndRedeemPoint.Prepaid_VoidTransaction(db.DbUtil, db.Conn, trans, 80, 1, 2, Date.Today, "NOW()", 1, ""))
            trans.Commit()
        End Using

        Assert.Equal(500D, Balance("1001"))
        ' The top-up row moves to status 5 on void.
        Assert.Equal(5, CInt(db.Value("SELECT TransactionStatusID FROM PrepaidCardTopupDetail WHERE TransactionID = 80")))
        ' With True, the print rows are the void's entries: type 3 taking back the 300 and type 4
        ' returning the 100.
        Dim voidRows As DataTable = POSRewardAndRedeemPoint.Prepaid_CardHistoryForPrintReceipt(db.DbUtil, db.Conn, 80, 1, True)
        Assert.Equal("3:-300.0000,4:100.0000", String.Join(",", voidRows.Rows.Cast(Of DataRow).Select(Function(r) r("PrepaidType") & ":" & r("Amount"))))
    End Sub

    <Fact>
    Public Sub VoidIsRefusedWhenTheToppedUpMoneyIsAlreadySpent()
        ' Only 150 is left, so taking back 300 and returning 100 would give 150 - 300 + 100 = -50.
        SeedTopupAndPaymentBill(150D)
        Dim messages As New List(Of String)
        OkMessage(messages)
        Dim note As String = "", hasPrepaid As Boolean
        Assert.False(POSRewardAndRedeemPoint.Prepaid_CheckCanVoidTransaction(db.DbUtil, db.Conn, 80, 1, note, hasPrepaid))
        ' On refusal, hasPrepaid also comes back False.
        Assert.False(hasPrepaid)
        Assert.StartsWith("ไม่อนุญาตให้ยกเลิกใบเสร็จได้", Assert.Single(messages))
    End Sub

    <Fact>
    Public Sub KdsBillIsPaidFromTheMembersCardWithoutADialog()
        Dim previous, current As Decimal, result As String = ""
        Dim payments As List(Of PaymentDetail_Data) = Nothing
        ' No watcher is registered, because this path shows no dialog and reports problems through
        ' result. payments is passed as Nothing and comes back filled.
        Assert.True(POSRewardAndRedeemPoint.Prepaid_PayByPreapaidForKDSTransaction(db.DbUtil, db.Conn, Bill(90, 120D, 7), db.Table("SELECT * FROM PayType WHERE PayTypeID = 9"), 7, True, previous, current, payments, result))

        Dim line As PaymentDetail_Data = Assert.Single(payments)
        Assert.Equal({9D, 120D, 1D, 380D}, {CDec(line.PayTypeID), line.PayPrice, CDec(line.CardID), line.CardCurrentAmountMoney})
        Assert.Equal("1001", line.CreditCardNumber)
        ' Previous is 500 and current is 380 = 500 - 120.
        Assert.Equal({500D, 380D}, {previous, current})

        ' When other cards may pay too, a bill above the balance takes what the card holds.
        Assert.True(POSRewardAndRedeemPoint.Prepaid_PayByPreapaidForKDSTransaction(db.DbUtil, db.Conn, Bill(92, 700D, 7), db.Table("SELECT * FROM PayType WHERE PayTypeID = 9"), 7, False, previous, current, payments, result))
        ' The second call still reports 500 as previous, so the first payment did not change the
        ' stored balance. payments again holds a single line: 500 paid, 0 left, and 200 of the 700
        ' bill not covered.
        Assert.Equal({500D, 0D}, {Assert.Single(payments).PayPrice, payments(0).CardCurrentAmountMoney})
        Assert.Equal({500D, 0D}, {previous, current})
    End Sub

    <Fact>
    Public Sub KdsPaymentSaysWhyAMissingExpiredEmptyOrTooSmallCardCannotPay()
        Dim reasons As New List(Of String)
        Dim previous, current As Decimal, payments As List(Of PaymentDetail_Data) = Nothing
        ' The cases, in order, are no card, a card of 500 that expired yesterday, a zero balance,
        ' and 50 against the 120 bill.
        For Each balanceAndExpiry As String In {"", "500, " & today & " - INTERVAL 1 DAY", "0, NULL", "50, NULL"}
            ' The card table is emptied each round so only that round's card exists. The first
            ' round inserts none.
            db.Exec("DELETE FROM PrepaidCardInfo")
            If balanceAndExpiry <> "" Then db.Exec("INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, MemberID, CurrentAmountMoney, ExpireDate) VALUES (1, 1, '1001', 7, " & balanceAndExpiry & ")")
            Dim result As String = ""
            Assert.False(POSRewardAndRedeemPoint.Prepaid_PayByPreapaidForKDSTransaction(db.DbUtil, db.Conn, Bill(91, 120D, 7), db.Table("SELECT * FROM PayType WHERE PayTypeID = 9"), 7, True, previous, current, payments, result))
            reasons.Add(result)
        Next
        Assert.Equal("ไม่พบบัตร Prepaid ของสมาชิกท่านนี้ในฐานข้อมูล", reasons(0))
        Assert.StartsWith("Prepaid ใบนี้หมดอายุแล้วตั้งแต่วันที่", reasons(1))
        Assert.StartsWith("ไม่มีเงินเหลืออยู่ในบัตรใบนี้แล้ว", reasons(2))
        ' Exact text for the too-small card, including the 50.00 balance formatted to two places.
        Assert.Equal("จำนวนเงินในบัตรมี 50.00  ซึ่งไม่เพียงพอกับจำนวนเงินที่ต้องจ่าย", reasons(3))
        ' Assert.Empty needs a list, so even a failed call hands back an empty payments list
        ' rather than Nothing.
        Assert.Empty(payments)
    End Sub

End Class
