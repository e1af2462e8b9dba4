Imports POSRedeemPoint
Imports POSTypeClass

''' <summary>Reward points earned, voided, recalculated and repaired through POSRewardAndRedeemPoint, on a fresh database.</summary>
Public Class RewardPointTests
    Implements IDisposable

    ''' <summary>
    ''' A new TestDb is built for each instance and disposed in Dispose. So each test starts on its
    ''' own database, and tests share no rows.
    ''' </summary>
    Private ReadOnly db As New TestDb
    ''' <summary>
    ''' Matches the '2024-03-14' SaleDate that Bill writes and the day in Stamp. Date-window rules
    ''' such as special days and birthdays are judged against this sale day.
    ''' </summary>
    Private ReadOnly SaleDay As New Date(2024, 3, 14)
    ''' <summary>
    ''' Already quoted, so it is passed straight through as the SQL datetime literal the library
    ''' writes into history rows.
    ''' </summary>
    Private Const Stamp As String = "'2024-03-14 10:00:00'"

    ''' <summary>
    ''' Releases the per-test database when the test runner disposes the class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ''' <summary>A setting for shop 1 from 2020 on; products are "101, 102"; more is ", Column = value, ...".</summary>
    Private Sub Setting(ByVal id As Integer, ByVal baseOn As Integer, ByVal price As Integer, ByVal perPoint As Decimal, ByVal products As String, Optional ByVal more As String = "")
        ' Uses MySQL's INSERT ... SET form. PerPoint is written with the invariant culture so the
        ' decimal point is a dot on any machine. The more text is appended as is, so it must start
        ' with a comma.
        db.Exec("INSERT INTO RewardPointSetting SET RewardSettingID = " & id & ", StartPointTime = '2020-01-01', PointBaseOn = " & baseOn &
                ", CalculatePrice = " & price & ", PerPoint = " & perPoint.ToString(Globalization.CultureInfo.InvariantCulture) & more)
        ' Ties the setting to shop 1. That is the only shop the bills in this class are written
        ' for.
        db.Exec("INSERT INTO RewardPointShopLink VALUES (" & id & ", 1)")
        ' RemoveEmptyEntries makes an empty list write no product rows, as the activation setting
        ' in Job4 needs. Entries keep their leading space, which SQL ignores.
        For Each p As String In products.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            db.Exec("INSERT INTO RewardPointProductSetting VALUES (" & id & ", " & p & ")")
        Next
    End Sub

    ''' <summary>
    ''' The birthday is inserted verbatim, so callers pass a quoted date literal. The default gives
    ''' a NULL birthday.
    ''' </summary>
    Private Sub Member(ByVal id As Integer, ByVal group As Integer, Optional ByVal birthDay As String = "NULL")
        db.Exec("INSERT INTO Members (MemberID, MemberCode, MemberGroupID, MemberBirthDay) VALUES (" & id & ", 'M" & id & "', " & group & ", " & birthDay & ")")
    End Sub

    ''' <summary>Order lines of a bill: groups of (product, status, amount, sale price, total price), open or closed tables.</summary>
    Private Function Bill(ByVal transID As Integer, ByVal front As Boolean, ByVal lines() As Decimal) As Data_TransactionDetail
        ' The returned object carries only what the library reads from memory: products, statuses,
        ' amounts and the price totals. Per-line prices go to the database tables instead.
        Dim trans As New Data_TransactionDetail With {.TransactionID = transID, .ComputerID = 1, .SaleDate = SaleDay}
        ' An open bill goes to OrderTransactionFront and a closed one to OrderTransaction. Both
        ' get status 2 and VAT 7 on shop 1.
        db.Exec("INSERT INTO OrderTransaction" & If(front, "Front", "") & " (TransactionID, ComputerID, SaleDate, ShopID, TransactionStatusID, VATPercent) VALUES (" & transID & ", 1, '2024-03-14', 1, 2, 7)")
        ' Lines are read in groups of five. An array whose length is not a multiple of five fails
        ' with an index error on its last group.
        For i As Integer = 0 To lines.Length - 1 Step 5
            ' OrderDetailID counts from 1 in group order. The second group of a bill is detail 2.
            Dim id As Integer = i \ 5 + 1
            Dim key As String = transID & ", 1, " & id & ", "
            If front Then
                db.Exec("INSERT INTO OrderDetailFront (TransactionID, ComputerID, OrderDetailID, ProductID, OrderStatusID, Amount, VATType) VALUES (" & key & lines(i) & ", " & lines(i + 1) & ", " & lines(i + 2) & ", 0)")
                ' The price row gets the total price (fifth value) before the sale price (fourth
                ' value). Open bills take their line prices from this temp table.
                db.Exec("INSERT INTO OrderDetailPriceCalculateTemp VALUES (" & key & lines(i + 4) & ", " & lines(i + 3) & ")")
            Else
                db.Exec("INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, OrderStatusID, Amount, VATType) VALUES (" & key & lines(i) & ", " & lines(i + 1) & ", " & lines(i + 2) & ", 0)")
                ' Closed bills keep the same two prices in OrderDiscountDetail instead. Only the
                ' table differs from the open-bill branch.
                db.Exec("INSERT INTO OrderDiscountDetail VALUES (" & key & lines(i + 4) & ", " & lines(i + 3) & ")")
            End If
            ' Only product, status and amount go into the order list, truncated to integers for
            ' product and status.
            trans.OrderList.Add(New Data_OrderDetail With {.iProductID = CInt(lines(i)), .iOrderStatus = CInt(lines(i + 1)), .fAmount = lines(i + 2)})
            ' The retail total adds the sale price, not the total price. So {101,1,1,250,250,
            ' 102,1,1,100,100, 103,1,1,500,500} gives 850.
            trans.TransactionSummary.fTotalRetailPrice += lines(i + 3)
        Next
        ' The grand total equals the retail total here. Tests that need a discount or service
        ' charge overwrite it after Bill returns.
        trans.TransactionSummary.fGrandTotalPrice = trans.TransactionSummary.fTotalRetailPrice
        Return trans
    End Function

    ''' <summary>Closes an open bill the way the host does at bill close; returns the points earned.</summary>
    Private Function Earn(ByVal transID As Integer, ByVal memberID As Integer, ByVal ParamArray lines() As Decimal) As Decimal
        ' A shortcut for the common case: an open bill earned at close with the default previous
        ' point.
        Return EarnBill(Bill(transID, True, lines), memberID)
    End Function

    ''' <summary>
    ''' previousPoint is ByRef, so callers can read the member's balance from before this bill.
    ''' </summary>
    Private Function EarnBill(ByVal trans As Data_TransactionDetail, ByVal memberID As Integer, Optional ByRef previousPoint As Decimal = 0) As Decimal
        Dim transactionPoint As Decimal
        ' Each earn runs in its own transaction and is committed before any assertion reads the
        ' tables.
        Using tx As MySqlTransaction = db.Conn.BeginTransaction()
            ' The receipt number is "R" plus the transaction ID, which is why Job1 expects "R1".
            ' The bill's grand total is passed as the receipt price.
            Dim points As Decimal = POSRewardAndRedeemPoint.CalculateAndInsertRewardPoint(db.DbUtil, db.Conn, tx, trans, "R" & trans.TransactionID, 1,
                                                                                        trans.TransactionSummary.fGrandTotalPrice, memberID, 1, Stamp, 1, previousPoint, transactionPoint)
            tx.Commit()
            ' The return value and the ByRef transaction point must agree in every call made
            ' through this helper.
            Assert.Equal(points, transactionPoint)
            Return points
        End Using
    End Function

    ''' <summary>
    ''' Reads one scalar and converts it to Decimal. A NULL result makes CDec throw.
    ''' </summary>
    Private Function Dec(ByVal sql As String) As Decimal
        Return CDec(db.Value(sql))
    End Function

    ' ---------------------------------------------------------------- one test per job

    <Fact>
    Public Sub Job1_SaleEarnsPointsFromTheMatchingSettingOnEachEntryPoint()
        ' Group 0, no birthday: no member-group or birthday rule applies to this member.
        Member(1, 0)
        Setting(1, 2, 100, 1D, "101, 102")
        ' Receives each earn call's balance from before that bill, through the ByRef argument.
        Dim previous As Decimal
        ' Bill close: products 101 and 102 sell for 350, 103 is in no setting: 3 points on 300.
        Assert.Equal(3D, EarnBill(Bill(1, True, {101, 1, 1, 250, 250, 102, 1, 1, 100, 100, 103, 1, 1, 500, 500}), 1, previous))
        ' A new member's balance before the first bill is 0. Products 101 and 102 make 300, which
        ' is 3 steps of 100 for 3 points, while product 103's 500 belongs to no setting.
        Assert.Equal(0D, previous)
        Dim hist As DataRow = db.Table("SELECT * FROM RewardPointHistory WHERE TransactionID = 1").Rows(0)
        Assert.Equal(1, CInt(hist("PointType")))
        Assert.Equal(300D, CDec(hist("TotalPointPrice")))
        Assert.Equal(850D, CDec(hist("ReceiptPrice")))
        Assert.Equal("R1", CStr(hist("ReceiptNumber")))
        Dim detail As DataRow = db.Table("SELECT * FROM RewardPointCalculatePointDetail WHERE TransactionID = 1").Rows(0)
        Assert.Equal(3D, CDec(detail("CalculatePoint")))
        Assert.Equal(300D, CDec(detail("PriceForCalculatePoint")))
        Assert.Equal(3D, Dec("SELECT TotalPoint FROM RewardPointSummary WHERE MemberID = 1"))

        ' A paid (closed) bill: 200 more gives 2, starting from 3.
        Bill(2, False, {101, 1, 1, 200, 200})
        ' Receives the ByRef transaction point. It is reused by the paid-transaction and older
        ' bill-close calls below.
        Dim transactionPoint As Decimal
        Using tx As MySqlTransaction = db.Conn.BeginTransaction()
            Assert.Equal(2D, POSRewardAndRedeemPoint.CalculateAndInsertRewardPointFromPaidTransaction(db.DbUtil, db.Conn, tx, 2, 1, "101", SaleDay, "R2", 1, 200, 1,
                                                                                                  200, 0, 0, 200, 1, Stamp, 1, False, previous, transactionPoint))
            tx.Commit()
        End Using
        ' The balance before the paid bill is the 3 earned by bill 1.
        Assert.Equal(3D, previous)
        Assert.Equal("Calculate From Paid Transaction", CStr(db.Value("SELECT Reason FROM RewardPointHistory WHERE TransactionID = 2")))

        ' The older bill close reads the order list it is given, and stamps its receipt on the points that paid for it.
        db.Exec("INSERT INTO RedeemPointOrderTransaction (TransactionID, ComputerID, PayForTransactionID, PayForComputerID, RedeemDate) VALUES (9, 1, 3, 1, '2024-03-14')")
        db.Exec("INSERT INTO RewardPointHistory (HistoryID, HistoryComputerID, TransactionID, ComputerID, PointType, ReceiptNumber, PointDate) VALUES ('p9', 1, 9, 1, 3, 'RD9', '2024-03-14')")
        Using tx As MySqlTransaction = db.Conn.BeginTransaction()
            ' 150 is one whole step of 100, so 1 point. The balance before it is 3 + 2 = 5.
            Assert.Equal(1D, POSRewardAndRedeemPoint.CalculateAndInsertRewardPoint_Old(db.DbUtil, db.Conn, tx, Bill(3, True, {102, 1, 1, 150, 150}), "R3", 1, 150, 1, 1, Stamp, 1, previous, transactionPoint))
            tx.Commit()
        End Using
        Assert.Equal(5D, previous)
        ' The new receipt is put in front of the redeem row's own receipt, joined by " : ".
        Assert.Equal("R3 : RD9", CStr(db.Value("SELECT ReceiptNumber FROM RewardPointHistory WHERE HistoryID = 'p9'")))
        ' 3 + 2 + 1 = 6 in the summary. The type 3 row 'p9' has no TotalPoint and does not change
        ' it.
        Assert.Equal(6D, Dec("SELECT TotalPoint FROM RewardPointSummary WHERE MemberID = 1"))

        ' No member, or no product of a setting: nothing written.
        Assert.Equal(0D, Earn(4, 0, 101, 1, 1, 500, 500))
        ' Member 1 exists but product 103 is in no setting, so nothing is earned.
        Assert.Equal(0D, Earn(5, 1, 103, 1, 1, 500, 500))
        ' Four rows in all: the earn rows of bills 1, 2 and 3 and the inserted 'p9'. The two
        ' zero-point bills above added none.
        Assert.Equal(4L, CLng(db.Value("SELECT COUNT(*) FROM RewardPointHistory")))
    End Sub

    ''' <summary>
    ''' One test class instance per test, so the port and settings changed here do not carry over.
    ''' </summary>
    <Fact>
    Public Sub Job2_VoidIsCheckedThenWritesAVoidRowPerEarnRowAndSignalsTheWebService()
        ' One product at 100 per point. The 300 bill below gives 3 points, which the void must
        ' take back.
        Member(1, 0)
        Setting(1, 2, 100, 1D, "101")
        Earn(1, 1, 101, 1, 1, 300, 300)
        ' With a balance of 3 and an earn of 3, the void would not go below zero and is allowed.
        Assert.True(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 1, 1))

        ' HasRedeemFeature 2 makes the void send a line over TCP to port 5100 on loopback.
        ' LoadSettings is needed before the library sees the change.
        db.Exec("UPDATE ShopProperty SET HasRedeemFeature = 2")
        db.LoadSettings()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 5100)
        Dim tries As Integer = 0
        ' Retries start for up to 150 times 200 ms, about 30 seconds. After that the When filter
        ' lets the SocketException through and the test fails.
        Do  ' the port is shared with other test runs on this machine
            Try
                listener.Start()
                Exit Do
            Catch ex As Net.Sockets.SocketException When tries < 150
                tries += 1
                Threading.Thread.Sleep(200)
            End Try
        Loop
        Try
            ' Accepts one client and reads one line in the background. The void call below must
            ' not wait on this test for a reply.
            Dim received = Threading.Tasks.Task.Run(Function()
                                                         Using client = listener.AcceptTcpClient(), reader As New IO.StreamReader(client.GetStream())
                                                             Return reader.ReadLine()
                                                         End Using
                                                     End Function)
            Using tx As MySqlTransaction = db.Conn.BeginTransaction()
                POSRewardAndRedeemPoint.InsertVoidTransactionRewardPoint(db.DbUtil, db.Conn, tx, 1, 1, 1, SaleDay, Stamp, 1)
                tx.Commit()
            End Using
            ' The 5-second wait keeps a missing send from hanging the test. The line must equal
            ' "2|0|0" exactly.
            Assert.True(received.Wait(5000))
            Assert.Equal("2|0|0", received.Result)
        Finally
            ' Stopping in Finally frees the shared port even when an assertion above fails.
            listener.Stop()
        End Try

        ' The void row has the earn's points negated, the balance before the void as PreviousPoint
        ' and the earn's receipt number.
        Dim void As DataRow = db.Table("SELECT * FROM RewardPointHistory WHERE PointType = 2").Rows(0)
        Assert.Equal(-3D, CDec(void("TotalPoint")))
        Assert.Equal(3D, CDec(void("PreviousPoint")))
        Assert.Equal("R1", CStr(void("ReceiptNumber")))
        Assert.Equal(0D, POSRewardAndRedeemPoint.MemberTotalRewardPoint(db.DbUtil, db.Conn, 1))
        ' Back on HasRedeemFeature 1, the after-void step must report success.
        db.Exec("UPDATE ShopProperty SET HasRedeemFeature = 1")
        db.LoadSettings()
        Assert.True(POSRewardAndRedeemPoint.ProcessAfterVoidTrasaction(db.DbUtil, db.Conn))
    End Sub

    <Fact>
    Public Sub Job3_RecalculationEarnsForTheShopsClosedBillsInTheRangeOrRollsBackWithTheError()
        ' Member 1 exists now. Member 2 is added only after the failing run below.
        Member(1, 0)
        Setting(1, 2, 100, 1D, "101")
        ' Document type 1 has prefix 'INV'. The receipt number combines it with the year, month
        ' and ID, so 2024, 3 and 1 give "INV240300001".
        db.Exec("INSERT INTO DocumentType VALUES (1, 0, 0, 1, 'INV')")
        For Each t As Integer In {1, 2}
            Bill(t, False, {101, 1, 1, 250, 250})
            ' Bill t goes to member t, so bill 1 belongs to member 1 and bill 2 to a member with
            ' no Members row yet.
            db.Exec("UPDATE OrderTransaction SET MemberDiscountID = " & t & ", DocType = 1, ReceiptYear = 2024, ReceiptMonth = 3, ReceiptID = " & t & " WHERE TransactionID = " & t)
            db.Exec("INSERT INTO PayDetail VALUES (" & t & ", 1, 1, 1, 0, 250)")
        Next
        ' Member 2 has no Members row, so a member-group setting cannot be checked: everything rolls back.
        db.Exec("INSERT INTO RewardPointMemberGroupSetting VALUES (1, 0)")
        ' Setting 1 is limited to group 0 by the row inserted just before. Member 2 has no row to
        ' check, so the run fails and nothing is kept.
        Dim resultText As String = ""
        ' A failed run must return False with error text, and leave no history rows for either
        ' bill.
        Assert.False(POSRewardAndRedeemPoint.ReCalculateAndInsertRewardPoint(db.DbUtil, db.Conn, 1, SaleDay, SaleDay, 1, Stamp, 1, resultText))
        Assert.NotEqual("", resultText)
        Assert.Equal(0L, CLng(db.Value("SELECT COUNT(*) FROM RewardPointHistory")))

        Member(2, 0)
        ' With member 2 present, both bills earn and the error text comes back empty.
        Assert.True(POSRewardAndRedeemPoint.ReCalculateAndInsertRewardPoint(db.DbUtil, db.Conn, 1, SaleDay, SaleDay, 1, Stamp, 1, resultText))
        Assert.Equal("", resultText)
        Dim hist As DataRow = db.Table("SELECT * FROM RewardPointHistory WHERE MemberID = 1").Rows(0)
        ' 250 is two steps of 100, so 2 points. The receipt price is the paid 250.
        Assert.Equal(2D, CDec(hist("TotalPoint")))
        Assert.Equal("INV240300001", CStr(hist("ReceiptNumber")))
        Assert.Equal(250D, CDec(hist("ReceiptPrice")))
        Assert.Equal(2D, POSRewardAndRedeemPoint.MemberTotalRewardPoint(db.DbUtil, db.Conn, 2))
    End Sub

    <Fact>
    Public Sub RecalculationSkipsABillWithNoPointSettingAndCommitsTheRest()
        Member(1, 0)
        Setting(1, 2, 100, 1D, "101")
        db.Exec("INSERT INTO DocumentType VALUES (1, 0, 0, 1, 'INV')")
        ' Member 1's bills in receipt order: 1000 of product 101, 500 of product 999 (no setting), 100 of product 101.
        For Each t As Decimal() In {New Decimal() {1, 101, 1000}, New Decimal() {2, 999, 500}, New Decimal() {3, 101, 100}}
            ' Each bill is a single line. The transaction ID, product and price come from the
            ' triple.
            Bill(CInt(t(0)), False, {t(1), 1, 1, t(2), t(2)})
            db.Exec("UPDATE OrderTransaction SET MemberDiscountID = 1, DocType = 1, ReceiptYear = 2024, ReceiptMonth = 3, ReceiptID = " & t(0) & " WHERE TransactionID = " & t(0))
            db.Exec("INSERT INTO PayDetail VALUES (" & t(0) & ", 1, 1, 1, 0, " & t(2) & ")")
        Next
        Dim resultText As String = Nothing
        Assert.True(POSRewardAndRedeemPoint.ReCalculateAndInsertRewardPoint(db.DbUtil, db.Conn, 1, SaleDay, SaleDay, 1, Stamp, 1, resultText))
        Assert.Equal("", resultText)
        ' Bill 2's product 999 has no setting, so it gets no row. Bill 1's 1000 gives 10 points
        ' and bill 3's 100 gives 1, which totals 11.
        Assert.Equal("1:10,3:1", db.Value("SELECT GROUP_CONCAT(TransactionID, ':', FLOOR(TotalPoint) ORDER BY TransactionID) FROM RewardPointHistory"))
        Assert.Equal(11D, POSRewardAndRedeemPoint.MemberTotalRewardPoint(db.DbUtil, db.Conn, 1))
        ' The recalculation's transaction is closed: the host can begin its next one.
        db.Conn.BeginTransaction().Rollback()
    End Sub

    <Fact>
    Public Sub Job4_ActivationGivesTheSettingsPointsOnlyToAMemberAtZero()
        Member(1, 0)
        ' Basis 4 with no products gives 50 points at activation. Price 0 sets no step.
        Setting(1, 4, 0, 50D, "")
        Dim previous, points As Decimal
        Dim resultText As String = "x"
        ' resultText starts as "x" so the test can see the call clear it on success.
        Assert.True(POSRewardAndRedeemPoint.InsertRewardPointWhenActivateMembner(db.DbUtil, db.Conn, 1, 1, 1, Stamp, 1, previous, points, resultText))
        Assert.Equal(50D, points)
        Assert.Equal("", resultText)
        Assert.Equal("From Activate Member", CStr(db.Value("SELECT Reason FROM RewardPointHistory WHERE MemberID = 1 AND PointType = 1 AND TotalPoint = 50")))
        Assert.Equal(50D, POSRewardAndRedeemPoint.MemberTotalRewardPoint(db.DbUtil, db.Conn, 1))

        ' The member already holds 50, so a second activation gives 0 and writes no second row.
        Assert.True(POSRewardAndRedeemPoint.InsertRewardPointWhenActivateMembner(db.DbUtil, db.Conn, 1, 1, 1, Stamp, 1, previous, points, resultText))
        Assert.Equal(0D, points)
        Assert.Equal(50D, previous)
        Assert.Equal(1L, CLng(db.Value("SELECT COUNT(*) FROM RewardPointHistory")))

        ' A setting kept for another member group gives nothing.
        Member(2, 7)
        ' Setting 1 is now for group 3 only. Member 2 is in group 7, so activation succeeds but
        ' gives nothing.
        db.Exec("INSERT INTO RewardPointMemberGroupSetting VALUES (1, 3)")
        Assert.True(POSRewardAndRedeemPoint.InsertRewardPointWhenActivateMembner(db.DbUtil, db.Conn, 1, 2, 1, Stamp, 1, previous, points, resultText))
        Assert.Equal(0D, points)
        Assert.Equal(1L, CLng(db.Value("SELECT COUNT(*) FROM RewardPointHistory")))
    End Sub

    <Fact>
    Public Sub Job5_RepairRewritesEachPreviousPointThatDoesNotFollowAndRebuildsTheSummary()
        ' Member 1's chain is 0→10, then 15 where 10 follows, then 99 where 15 follows. Member 2
        ' has one row with 7.
        db.Exec("INSERT INTO RewardPointHistory (HistoryID, HistoryComputerID, PointType, PreviousPoint, TotalPoint, PointDate, MemberID, HistoryDateTime) VALUES " &
                "('" & Guid.NewGuid().ToString() & "', 1, 1, 0, 10, '2024-03-01', 1, '2024-03-01 10:00:00'), " &
                "('" & Guid.NewGuid().ToString() & "', 1, 1, 15, 5, '2024-03-02', 1, '2024-03-02 10:00:00'), " &
                "('" & Guid.NewGuid().ToString() & "', 1, 3, 99, -3, '2024-03-03', 1, '2024-03-03 10:00:00'), " &
                "('" & Guid.NewGuid().ToString() & "', 1, 1, 7, 4, '2024-03-03', 2, '2024-03-03 10:00:00')")
        Dim resultText As String = "x"
        ' The repaired chain is 0, 10, 15, and the summary becomes 10 + 5 − 3 = 12.
        Assert.True(POSRewardAndRedeemPoint.ResetPreviousPointInPointHistory(db.DbUtil, db.Conn, 1, resultText))
        Assert.Equal("", resultText)
        Dim chain As DataTable = db.Table("SELECT PreviousPoint FROM RewardPointHistory WHERE MemberID = 1 ORDER BY PointDate")
        Assert.Equal({0D, 10D, 15D}, chain.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r(0))).ToArray())
        Assert.Equal(12D, POSRewardAndRedeemPoint.MemberTotalRewardPoint(db.DbUtil, db.Conn, 1))
        ' Member 2's row keeps 7 even though it is that member's first row, so this run rewrites
        ' member 1's rows only.
        Assert.Equal(7D, Dec("SELECT PreviousPoint FROM RewardPointHistory WHERE MemberID = 2"))
    End Sub

    <Fact>
    Public Sub Job6_OfflineMemberOnABillEarnsUnderMemberMinusOneAndIsLinkedToTheEarnRow()
        ' Enables the offline-member path. The bill's own member ID stays 0.
        db.Exec("UPDATE ShopProperty SET HasOfflineMemberForReward = 1")
        db.LoadSettings()
        Setting(1, 2, 100, 1D, "101")
        ' Stores code OFF-9 and a note for transaction 7 on computer 1. Transaction 8 gets no
        ' code.
        POSRewardAndRedeemPoint.SetOffLineMemberForCalculateRewardPoint(db.DbUtil, db.Conn, 7, 1, "OFF-9", 1, 1, 1, "typed by cashier")
        Assert.Equal("OFF-9", POSRewardAndRedeemPoint.GetOffLineMemberCodeForCalculatePoint(db.DbUtil, db.Conn, 7, 1))
        Assert.Equal("", POSRewardAndRedeemPoint.GetOffLineMemberCodeForCalculatePoint(db.DbUtil, db.Conn, 8, 1))
        Assert.Equal("typed by cashier", CStr(POSRewardAndRedeemPoint.GetOfflineMemberDetailForThisTransaction(db.DbUtil, db.Conn, 7, 1).Rows(0)("InsertNote")))

        ' Member 0 on both bills. Only transaction 7 has an offline code, so only it earns the 2
        ' points from 200.
        Assert.Equal(2D, Earn(7, 0, 101, 1, 1, 200, 200))
        Assert.Equal(0D, Earn(8, 0, 101, 1, 1, 200, 200))
        Dim hist As DataRow = db.Table("SELECT * FROM RewardPointHistory WHERE TransactionID = 7").Rows(0)
        ' Offline earns are written under member −1 with the code in the reason. The link table
        ' points back at this history row's ID.
        Assert.Equal(-1, CInt(hist("MemberID")))
        Assert.Equal("From Offline Member Code : OFF-9", CStr(hist("Reason")))
        Assert.Equal(CStr(hist("HistoryID")), CStr(db.Value("SELECT RewardPointHistoryID FROM RewardPointTransactionOfflineMember WHERE TransactionID = 7")))
        Dim receipt As DataTable = POSRewardAndRedeemPoint.RewardPointForOfflineFromThisTransaction(db.DbUtil, db.Conn, 7, 1, False)
        Assert.Equal(2D, CDec(receipt.Rows(0)("TotalPoint")))
        ' An offline earn can still be voided.
        Assert.True(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 7, 1))
    End Sub

    <Fact>
    Public Sub Job7_ReceiptRowsAndDayTotalsByType()
        Member(1, 0)
        ' Same single-product setting as Job2, so bill 1 earns 3.
        Setting(1, 2, 100, 1D, "101")
        Earn(1, 1, 101, 1, 1, 300, 300)
        Using tx As MySqlTransaction = db.Conn.BeginTransaction()
            ' The optional last argument becomes the void row's Reason.
            POSRewardAndRedeemPoint.InsertVoidTransactionRewardPoint(db.DbUtil, db.Conn, tx, 1, 1, 1, SaleDay, Stamp, 1, "wrong member")
            tx.Commit()
        End Using
        ' A type 3 row of −2 and a type 5 row of 40 on the sale day, and a type 1 row of 9 the day
        ' before. These check which types and days the day totals take.
        db.Exec("INSERT INTO RewardPointHistory (HistoryID, HistoryComputerID, PointType, ShopID, TotalPoint, PointDate, MemberID) VALUES " &
                "('r1', 1, 3, 1, -2, '2024-03-14', 1), ('e1', 1, 5, 1, 40, '2024-03-14', 1), ('o1', 1, 1, 1, 9, '2024-03-13', 1)")

        ' False returns the earn rows of the bill and True its void rows. OnlineStatus follows the
        ' HasRedeemFeature setting: 1 here, 0 after it is set to 0.
        Dim earnRows As DataTable = POSRewardAndRedeemPoint.RewardPointFromThisTransaction(db.DbUtil, db.Conn, 1, 1, False)
        Assert.Equal(3D, CDec(earnRows.Rows(0)("TotalPoint")))
        Assert.Equal(1, CInt(earnRows.Rows(0)("OnlineStatus")))
        Dim void As DataTable = POSRewardAndRedeemPoint.RewardPointFromThisTransaction(db.DbUtil, db.Conn, 1, 1, True)
        Assert.Equal(-3D, CDec(void.Rows(0)("TotalPoint")))
        Assert.Equal("wrong member", CStr(void.Rows(0)("Reason")))
        db.Exec("UPDATE ShopProperty SET HasRedeemFeature = 0")
        db.LoadSettings()
        Assert.Equal(0, CInt(POSRewardAndRedeemPoint.RewardPointFromThisTransaction(db.DbUtil, db.Conn, 1, 1, False).Rows(0)("OnlineStatus")))

        Dim reward, redeem As Decimal
        ' The date is passed as a quoted literal. Reward comes to 0, which is the earn of 3 and
        ' the void of −3 together. The type 5 row's 40 and the earlier day's 9 are not in it, and
        ' redeem is the type 3 row's −2.
        POSRewardAndRedeemPoint.SummaryPointByRewardAndRedeem(db.DbUtil, db.Conn, 1, "'2024-03-14'", reward, redeem)
        Assert.Equal(0D, reward)
        Assert.Equal(-2D, redeem)
    End Sub

    ' ---------------------------------------------------------------- rules the jobs rest on

    <Fact>
    Public Sub RecalculationReversesEveryEarnRowOfABillVoidedInTheRange()
        ' A voided closed bill with an earn row 'e1' of 2 already in history.
        Member(1, 0)
        Setting(1, 2, 100, 1D, "101")
        db.Exec("INSERT INTO DocumentType VALUES (1, 0, 0, 1, 'INV')")
        Bill(1, False, {101, 1, 1, 250, 250})
        db.Exec("INSERT INTO PayDetail VALUES (1, 1, 1, 1, 0, 250)")
        db.Exec("INSERT INTO RewardPointHistory (HistoryID, HistoryComputerID, TransactionID, ComputerID, PointType, TotalPoint, PointDate, MemberID) VALUES ('e1', 1, 1, 1, 1, 2, '2024-03-14', 1)")
        ' Status 5 with void staff 4 marks bill 1 voided. The update has no WHERE, which is fine
        ' with one bill.
        db.Exec("UPDATE OrderTransaction SET MemberDiscountID = 1, DocType = 1, ReceiptYear = 2024, ReceiptMonth = 3, ReceiptID = 1, TransactionStatusID = 5, VoidStaffID = 4, VoidTime = '2024-03-14 12:00:00'")
        Dim resultText As String = ""
        ' The recalculation earns 2 again and writes one −2 void for each earn row, so two voids.
        ' History sums to 2 + 2 − 2 − 2 = 0.
        Assert.True(POSRewardAndRedeemPoint.ReCalculateAndInsertRewardPoint(db.DbUtil, db.Conn, 1, SaleDay, SaleDay, 1, Stamp, 1, resultText))
        Dim voids As DataTable = db.Table("SELECT * FROM RewardPointHistory WHERE PointType = 2")
        Assert.Equal(2, voids.Rows.Count)
        ' Both void rows take the bill's void staff ID 4.
        Assert.All(voids.Rows.Cast(Of DataRow)(), Sub(r)
                                                       Assert.Equal(-2D, CDec(r("TotalPoint")))
                                                       Assert.Equal(4, CInt(r("StaffID")))
                                                   End Sub)
        Assert.Equal(0D, Dec("SELECT SUM(TotalPoint) FROM RewardPointHistory"))
        Assert.Equal(0D, POSRewardAndRedeemPoint.MemberTotalRewardPoint(db.DbUtil, db.Conn, 1))
    End Sub

    <Fact>
    Public Sub ProductBasesLevelsRoundingAndRedeemPaidPart()
        Member(1, 0)
        ' Basis 1 counts units: 3 units at 2 points a unit give 6, whatever the price.
        Setting(1, 1, 1, 2D, "101")                          ' Amount: 2 points a unit
        ' Sales below 150 earn nothing. From 150 on, whole steps of 100 count, so 160 gives 1 and
        ' 199.6 gives 1.
        Setting(2, 2, 100, 1D, "102", ", StartPriceForCalculatePoint = 150")
        ' 30 is 3 steps of 10 at 0.5, which is 1.5. Rounding up gives 2, and the same setting
        ' without the flag cuts it to 1.
        Setting(3, 2, 10, 0.5D, "103", ", IsPointRoundingUp = 1")
        Setting(4, 2, 10, 0.5D, "104")
        ' Price 0 and rate 0, so points come only from its price levels.
        Setting(5, 2, 0, 0D, "105")
        ' Level 2 is 5 points per 200 and level 1 is 1 point per 10. For 230: 200 gives 5, the 30
        ' left gives 3, for 8 points and one detail row per level.
        db.Exec("INSERT INTO RewardPointSettingPriceLevel VALUES (5, 1, 10, 1), (5, 2, 200, 5)")
        Assert.Equal(6D, Earn(1, 1, 101, 1, 3, 90, 90))
        Assert.Equal(0D, Earn(2, 1, 102, 1, 1, 120, 120))    ' below the starting price
        Assert.Equal(1D, Earn(3, 1, 102, 1, 1, 160, 160))
        Assert.Equal(1D, Earn(8, 1, 102, 1, 1, 199.6D, 199.6D))  ' one whole step of 100, not two
        Assert.Equal(2D, Earn(4, 1, 103, 1, 1, 30, 30))      ' 1.5 rounded up
        Assert.Equal(1D, Earn(5, 1, 104, 1, 1, 30, 30))      ' 1.5 cut
        ' Levels, highest first, each taking what it can: 200 gives 5, the 30 left gives 3.
        Assert.Equal(8D, Earn(6, 1, 105, 1, 1, 230, 230))
        ' One detail row per level that took part of the price.
        Assert.Equal(2L, CLng(db.Value("SELECT COUNT(*) FROM RewardPointCalculatePointDetail WHERE TransactionID = 6")))
        ' The part paid by redeeming points earns nothing.
        db.Exec("INSERT INTO PayDetailFront VALUES (7, 1, 1, 10, 0, 100)")
        ' The 100 paid on transaction 7 is taken off the 250. The 150 left reaches the starting
        ' price and gives 1.
        Assert.Equal(1D, Earn(7, 1, 102, 1, 1, 250, 250))
    End Sub

    <Fact>
    Public Sub MemberGroupNotListedEarnsNothingAndBirthdayOrSpecialDaysSetTheRate()
        ' Member 1 is in group 5 with a birthday on 15 March, one day after the sale. Member 2 is
        ' in group 6 with a July birthday.
        Member(1, 5, "'1990-03-15'")
        Member(2, 6, "'1990-07-01'")
        Setting(1, 2, 100, 1D, "101")
        ' Setting 1 is kept for group 5, so member 2 earns nothing and gets no history row.
        db.Exec("INSERT INTO RewardPointMemberGroupSetting VALUES (1, 5)")
        Assert.Equal(1D, Earn(1, 1, 101, 1, 1, 100, 100))
        Assert.Equal(0D, Earn(2, 2, 101, 1, 1, 100, 100))
        Assert.Equal(0L, CLng(db.Value("SELECT COUNT(*) FROM RewardPointHistory WHERE TransactionID = 2")))

        ' Setting 2 has no group rows, so every member qualifies. Its own rate is 1 per 100.
        Setting(2, 2, 100, 1D, "102")
        ' Birthday rate: 3 per 100, from 3 days before to 2 days after the birthday.
        db.Exec("INSERT INTO RewardPointSpecialDaySetting (SpecialSettingID, RewardSettingID, ForMemberBirthDay, DayBeforeBirthDay, DayAfterBirthDay, CalculatePrice, PerPoint) VALUES (1, 2, 1, 3, 2, 100, 3)")
        ' Date-range rate: 2 per 100 for all of March. Member 1 matches both rates and gets the
        ' birthday's 3.
        db.Exec("INSERT INTO RewardPointSpecialDaySetting (SpecialSettingID, RewardSettingID, FromDate, ToDate, CalculatePrice, PerPoint) VALUES (2, 2, '2024-03-01', '2024-03-31', 100, 2)")
        Assert.Equal(3D, Earn(3, 1, 102, 1, 1, 100, 100))    ' birthday within the days around the sale
        Dim detail As DataRow = db.Table("SELECT * FROM RewardPointCalculatePointDetail WHERE TransactionID = 3").Rows(0)
        Assert.Equal(1, CInt(detail("SpecialSettingID")))
        ' The detail row records the special setting used and the member's birthday.
        Assert.Equal(New Date(1990, 3, 15), CDate(detail("ForMemberBirthDay")))
        Assert.Equal(2D, Earn(4, 2, 102, 1, 1, 100, 100))    ' the special days of March
        ' Ending the range on the 13th leaves the 14th outside it, so member 2 falls back to
        ' setting 2's own rate.
        db.Exec("UPDATE RewardPointSpecialDaySetting SET ToDate = '2024-03-13' WHERE SpecialSettingID = 2")
        Assert.Equal(1D, Earn(5, 2, 102, 1, 1, 100, 100))    ' the setting's own rate
        Member(3, 5, "'1990-03-17'")
        ' A birthday on the 17th is exactly 3 days after the sale, the edge of the window, and
        ' still gives 3.
        Assert.Equal(3D, Earn(6, 3, 102, 1, 1, 100, 100))    ' a sale 3 days before the birthday
    End Sub

    <Fact>
    Public Sub BonusProductsAndServiceChargeOptions()
        ' Member 1 in group 0, used by every earn below.
        Member(1, 0)
        Setting(1, 1, 1, 1D, "101")
        Setting(2, 1, 1, 1D, "102", ", CalculateIncludeBonusProduct = 1")
        ' The second line is status 3 with amount 1 at price 0. Without the bonus flag only the 2
        ' units count; with it, 3.
        Assert.Equal(2D, Earn(1, 1, 101, 1, 2, 20, 20, 101, 3, 1, 0, 0))
        Assert.Equal(3D, Earn(2, 1, 102, 1, 2, 20, 20, 102, 3, 1, 0, 0))

        ' 10 percent service charge. LoadSettings is needed before the library sees it.
        db.Exec("UPDATE ShopProperty SET ServiceChargePercent = 10")
        db.LoadSettings()
        Setting(3, 2, 10, 1D, "103", ", CalculateIncludeServiceCharge = 1")
        Setting(4, 2, 10, 1D, "104")
        ' Sale price 200 and total price 100. The charge is taken on the sale price: (200 + 20) /
        ' 10 = 22.
        Assert.Equal(22D, Earn(3, 1, 103, 1, 1, 200, 100))   ' percent of the sale price
        Assert.Equal(20D, Earn(4, 1, 104, 1, 1, 200, 100))   ' service charge left out
        db.Exec("UPDATE ShopProperty SET ServiceChargeType = 2")
        db.LoadSettings()
        ' With ServiceChargeType 2 the charge is taken on the total price: (200 + 10) / 10 = 21.
        Assert.Equal(21D, Earn(5, 1, 103, 1, 1, 200, 100))   ' the rate on the total price
    End Sub

    <Fact>
    Public Sub PaymentBasisCountsListedPayTypesLessExcludedProductsByServiceChargeOption()
        Member(1, 0)
        ' Basis 3 counts payments at 10 per point. Product 103 is named in the setting.
        Setting(1, 3, 10, 1D, "103")
        ' Only pay type 1 is listed for setting 1.
        db.Exec("INSERT INTO RewardPointPaymentSetting VALUES (1, 1)")
        ' Each option gets its own bill, numbered 10, 11 and 12, with
        ' CalculateIncludeServiceCharge set to 0, 1 or 2 first.
        Dim totals = {0, 1, 2}.Select(Function(opt)
                                        db.Exec("UPDATE RewardPointSetting SET CalculateIncludeServiceCharge = " & opt)
                                        Dim t As Integer = 10 + opt
                                        Dim trans As Data_TransactionDetail = Bill(t, True, {101, 1, 1, 400, 400, 103, 1, 1, 100, 100})
                                        trans.TransactionSummary.fDiscount_Summary = 50
                                        trans.TransactionSummary.ServiceCharge.fServiceChargePrice = 40
                                        trans.TransactionSummary.fGrandTotalPrice = 490
                                        ' 390 in pay type 1 and 100 in pay type 9. Option 0: 490 −
                                        ' 40 = 450, less product 103's 100 and pay type 9's 100,
                                        ' gives 250 and 25 points. Option 1 starts from 490 and
                                        ' gives 29. Option 2 starts from 500 − 50 = 450 and gives
                                        ' 25.
                                        db.Exec("INSERT INTO PayDetailFront VALUES (" & t & ", 1, 1, 1, 0, 390), (" & t & ", 1, 2, 9, 0, 100)")
                                        Return EarnBill(trans, 1)
                                    End Function).ToArray()
        ' Grand total less service charge (0), grand total (1) or retail less discount (2); then less the excluded
        ' product and the unlisted prepaid payment.
        Assert.Equal({25D, 29D, 25D}, totals)
    End Sub

    <Fact>
    Public Sub VoidThatWouldLeaveANegativeBalanceIsRefusedOrConfirmed()
        ' Member 1 in group 0, who earns 3 on bill 1 below.
        Member(1, 0)
        Setting(1, 2, 100, 1D, "101")
        Earn(1, 1, 101, 1, 1, 300, 300)
        ' The summary drops to 1 while voiding bill 1 would take 3.
        db.Exec("UPDATE RewardPointSummary SET TotalPoint = 1 WHERE MemberID = 1")
        Dim message As String = ""
        ' Registers a handler for the next form with a btnOK. It records the label text and clicks
        ' OK so the check can finish.
        UiDriver.OnForm(Function(f) f.Controls.ContainsKey("btnOK"), Sub(f)
                                                                       message = f.Controls("lblMessage").Text
                                                                       UiDriver.Click(f, "btnOK")
                                                                   End Sub)
        Dim voidNote As String = "x"
        ' Refused with property 107 at its default. The ByRef void note is cleared to "".
        Assert.False(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 1, 1, voidNote))
        Assert.Equal("ไม่อนุญาตให้ยกเลิกแต้มได้เนื่องจากการคืนแต้มจะทำให้แต้มติดลบ", message)
        Assert.Equal("", voidNote)

        ' Property 107 = 1 turns the refusal into a yes/no question. The answer decides the
        ' result.
        db.Exec("UPDATE ProgramProperty SET PropertyValue = 1 WHERE PropertyID = 107")
        db.LoadSettings()
        For Each answer As String In {"btnNo", "btnYes"}
            ' One handler per answer: btnNo gives False and btnYes gives True.
            UiDriver.OnForm(Function(f) f.Controls.ContainsKey("btnYes"), Sub(f) UiDriver.Click(f, answer))
            Assert.Equal(answer = "btnYes", POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 1, 1))
        Next

        ' An offline summary older than the sale has the sale added first: no question asked.
        db.Exec("UPDATE RewardPointSummary SET OnlineStatus = 0, UpdateDate = '2024-03-01' WHERE MemberID = 1")
        ' The summary is offline and older than the sale, so the sale's 3 is added first: 1 + 3 =
        ' 4. No question is asked, and the new balance stays in the summary.
        Assert.True(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 1, 1))
        Assert.Equal(4D, POSRewardAndRedeemPoint.MemberTotalRewardPoint(db.DbUtil, db.Conn, 1))

        ' Points spent paying this bill come back first: no question asked.
        db.Exec("UPDATE RewardPointSummary SET TotalPoint = 1, OnlineStatus = 1 WHERE MemberID = 1")
        ' Redeem transaction 1 on computer 2 paid 5 points for bill 1. They count back before the
        ' void, so 1 + 5 covers the 3.
        db.Exec("INSERT INTO RedeemPointOrderTransaction (TransactionID, ComputerID, MemberID, TotalRedeemPoint, IsForPayment, PayForTransactionID, PayForComputerID, RedeemDate) " &
                "VALUES (1, 2, 1, 5, 1, 1, 1, '2024-03-14')")
        Assert.True(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 1, 1))

        ' Property 107 = 2: the void that goes below zero is reset to zero, in history and summary.
        db.Exec("UPDATE ProgramProperty SET PropertyValue = 2 WHERE PropertyID = 107")
        ' With property 107 = 2 the void from a balance of 1 would leave −2. A type 5 row of 2
        ' brings history and summary back to 0.
        db.LoadSettings()
        Using tx As MySqlTransaction = db.Conn.BeginTransaction()
            POSRewardAndRedeemPoint.InsertVoidTransactionRewardPoint(db.DbUtil, db.Conn, tx, 1, 1, 1, SaleDay, Stamp, 1)
            tx.Commit()
        End Using
        Assert.Equal(0D, POSRewardAndRedeemPoint.MemberTotalRewardPoint(db.DbUtil, db.Conn, 1))
        Assert.Equal(2D, CDec(db.Value("SELECT TotalPoint FROM RewardPointHistory WHERE PointType = 5")))
    End Sub

End Class
