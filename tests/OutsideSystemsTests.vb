Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports POSRedeemPoint
Imports FrontUtil
Imports ClspRoMiSeForWeb

''' <summary>
''' The outside systems through the module's entry points, each with its setting on: the head office (its own
''' database, made here from stubs/hq-schema.sql), the front program's data sender (lines read on 127.0.0.1:5100),
''' Ponta, Loga and Value Design.
''' </summary>
Public Class OutsideSystemsTests
    Implements IDisposable

    ''' <summary>
    ''' The shop's test database; its DbUtil and Conn are what every entry point receives, and its
    ''' settings are reloaded through LoadSettings whenever a test changes a property row.
    ''' </summary>
    Private ReadOnly db As New TestDb
    ''' <summary>
    ''' Opened once in the constructor on the head office database and shared by HqExec, HqValue and
    ''' HqTable, so rows a test puts there and rows the module writes there are read through one
    ''' connection.
    ''' </summary>
    Private ReadOnly hq As MySqlConnection
    Private ReadOnly port As New PortListener
    ''' <summary>
    ''' Filled by AnswerMessage threads with each message box text in the order the boxes were
    ''' answered; tests compare the whole list, so an extra box fails the assertion.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    ''' <summary>Turns a dialog nobody answers into a failure instead of a hang: from 60 s on every open form is closed.</summary>
    Private ReadOnly watchdog As New Timer(Sub(state)
                                               ' Any exception is swallowed so one form that cannot
                                               ' be closed does not stop the timer from trying
                                               ' again on its next 2 s tick.
                                               Try
                                                   ' OpenForms is copied with ToList first because
                                                   ' closing a form removes it from the collection
                                                   ' being walked.
                                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                       ' BeginInvoke posts Close to the form's own UI
                                                       ' thread; the timer callback runs on a pool thread
                                                       ' and must not touch the form directly.
                                                       f.BeginInvoke(New Action(AddressOf f.Close))
                                                   Next
                                               Catch ex As Exception
                                               End Try
                                           End Sub, Nothing, 60000, 2000)

    ''' <summary>
    ''' Each test instance gets its own head office database whose name is derived from the test
    ''' database name, e.g. "pos_test" becomes "pos_hq"; every "_test" in the name is removed before
    ''' "_hq" is added.
    ''' </summary>
    Public Sub New()
        Dim hqName As String = TestDb.Name.Replace("_test", "") & "_hq"
        Using admin As New MySqlConnection(TestDb.Server)
            admin.Open()
            ' DROP first so rows left by an earlier run never reach this test; the character set
            ' and collation are given explicitly for the new database.
            Call New MySqlCommand("DROP DATABASE IF EXISTS " & hqName & "; CREATE DATABASE " & hqName & " CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci", admin).ExecuteNonQuery()
        End Using
        ' HQConnectionString is shared state the module reads on every head office call, so it is
        ' set before the schema loads or any entry point runs; Dispose puts the environment value
        ' back.
        CallWebservice.HQConnectionString = TestDb.Server & ";database=" & hqName
        hq = New MySqlConnection(CallWebservice.HQConnectionString)
        hq.Open()
        ' MySqlScript runs the whole schema file statement by statement, which a single
        ' MySqlCommand would not do for a multi-statement script with its own delimiters.
        Call New MySqlScript(hq, File.ReadAllText(Path.Combine(TestDb.RepoRoot(), "stubs", "hq-schema.sql"))).Execute()
        ' Clears redemptions, failure settings and linked-system balances that an earlier test
        ' left in shared objects.
        ResetPontaAndLoga()
        ' Settings are loaded last, after the head office address is set, so the module caches the
        ' shop's default properties; the first test relies on these defaults writing no
        ' data-sender lines.
        db.LoadSettings()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Restores the connection string the rest of the run expects, since the constructor and
        ' some tests overwrite this shared value.
        CallWebservice.HQConnectionString = Environment.GetEnvironmentVariable("POS_HQ_CONNECTION")
        ResetPontaAndLoga()
        ' The watchdog goes first so it cannot close forms belonging to a later test; the port
        ' listener stops next so 5100 is free for the next fixture, then the connections close.
        watchdog.Dispose()
        port.Dispose()
        hq.Dispose()
        db.Dispose()
    End Sub

    <Fact>
    Public Sub DataSenderGetsOneLinePerEntryPointWhenItsSettingIsOn()
        ' With the database's default properties none of these three sends writes a line.
        POSRewardAndRedeemPoint.SendRewardDataViaDataWebService(db.DbUtil, db.Conn)
        POSRewardAndRedeemPoint.Prepaid_SendPrepaidDataViaDataWebService(db.DbUtil, db.Conn)
        POSRewardAndRedeemPoint.MemberPromotionPackage_SendPromotionPackageDataViaDataWebService(db.DbUtil, db.Conn)
        ' Take(0) waits the full 300 ms before returning, so a line written late by any of the
        ' three sends would still be caught here.
        Assert.Empty(port.Take(0))
        ' The Value Design card info send has no setting of its own.
        POSRewardAndRedeemPoint.Prepaid_SendPrepaidDataViaDataWebServiceForValueDesignCardInfo(db.DbUtil, db.Conn)
        ' The card info send writes its line even with every feature setting at its default.
        Assert.Equal({"7|0|0"}, port.Take(1))

        ' Value 2 in the three feature columns turns each send on; each then writes exactly one
        ' line whose first field is 2 for reward, 7 for prepaid and 8 for packages.
        Shop("HasRedeemFeature = 2, PrepaidFeatureType = 2, MemberPromotionPackageFeature = 2")
        POSRewardAndRedeemPoint.SendRewardDataViaDataWebService(db.DbUtil, db.Conn)
        Assert.Equal({"2|0|0"}, port.Take(1))
        POSRewardAndRedeemPoint.Prepaid_SendPrepaidDataViaDataWebService(db.DbUtil, db.Conn)
        Assert.Equal({"7|0|0"}, port.Take(1))
        POSRewardAndRedeemPoint.MemberPromotionPackage_SendPromotionPackageDataViaDataWebService(db.DbUtil, db.Conn)
        Assert.Equal({"8|0|0"}, port.Take(1))
    End Sub

    <Fact>
    Public Sub HeadOfficeGetsThePointSummaryAndItsBalanceDecidesTheVoid()
        Shop("HasRedeemFeature = 2")
        AddMember(7, "M007")
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 120, NOW())")
        ' Head office starts with no summary row for member 7; this call pushes the local total,
        ' so head office ends with 120.
        Assert.True(POSRewardAndRedeemPoint.ProcessAfterVoidTrasaction(db.DbUtil, db.Conn))
        Assert.Equal(120D, HqPoint(7))

        ' The void check takes the balance head office gives: 80 covers the 30 earned by bill 5, 20 does not.
        AddHistory("H1", 5, 1, 7, 30)
        ' Only head office moves to 80 while the local summary still holds 120, so the checks
        ' below show the void check reads head office and writes that value back locally.
        HqExec("UPDATE RewardPointSummary SET TotalPoint = 80")
        Dim note As String = Nothing
        Assert.True(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 5, 1, note))
        Assert.Equal("", note)
        Assert.Equal(80D, LocalPoint(7))
        HqExec("UPDATE RewardPointSummary SET TotalPoint = 20")
        ' The answering thread must start before the call, because the refusal shows a modal
        ' message box that blocks CheckCanVoidTransaction until it is answered.
        Dim answer As Thread = AnswerMessage()
        ' 20 is below the 30 points bill 5 earned, so the check refuses, shows one box, and still
        ' copies 20 into the local summary.
        Assert.False(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 5, 1, note))
        answer.Join()
        Assert.Equal(1, messages.Count)
        Assert.Equal(20D, LocalPoint(7))
    End Sub

    <Fact>
    Public Sub HeadOfficeStoresTheHistoriesAndPackagesTheShopSends()
        Shop("HasRedeemFeature = 2, PrepaidFeatureType = 2, MemberPromotionPackageFeature = 2")
        ' A bill object with only transaction id, computer id and sale date is enough for both
        ' delete calls below.
        Dim bill As New POSTypeClass.Data_TransactionDetail With {.TransactionID = 5, .ComputerID = 1, .SaleDate = Date.Today}
        ' Taking back a points payment (redeem bill 11 paid 40 points on bill 5) sends its void rows (type 4).
        ' Head office holds what the shop holds: member 7 with 60 points, card 3 with 75.
        AddMember(7, "M007")
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 60, NOW())")
        HqExec("INSERT INTO RewardPointSummary (MemberID, TotalPoint) VALUES (7, 60); INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, CurrentAmountMoney) VALUES (3, 1, 'C003', 75)")
        ' Held payment 11 adds a -40 type 3 history row; deleting it from bill 5 gives the 40
        ' back, so member 7 goes from 60 to 100 both locally and at head office.
        AddHeldPayment(11, 5, 7, 40)
        Assert.True(POSRewardAndRedeemPoint.DeletePaymentByRedeemFromList(db.DbUtil, db.Conn, bill, 11, 1, 1, Date.Today, 1))
        ' The type 4 row sent to head office carries the points as a positive 40.
        Assert.Equal(40D, CDec(HqValue("SELECT TotalPoint FROM RewardPointHistory WHERE TransactionID = 11 AND PointType = 4 AND MemberID = 7")))
        Assert.Equal(100D, LocalPoint(7))
        Assert.Equal(100D, HqPoint(7))

        ' Taking back a prepaid card payment (card 3 paid 25 on bill 5, pay line 1) sends its void row (type 4).
        db.Exec("INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, CurrentAmountMoney) VALUES (3, 1, 'C003', 75)")
        ' A type 2 row of -25 from 100 records card 3 paying 25 on bill 5; deleting that payment
        ' puts 25 back, 75 + 25 = 100 at head office.
        db.Exec("INSERT INTO PrepaidCardHistory (HistoryID, HistoryComputerID, CardID, ProductLevelID, PrepaidType, Amount, PreviousAmount, PrepaidDate, TransactionID, ComputerID, OrderID) " &
                "VALUES ('P1', 1, 3, 1, 2, -25, 100, CURDATE(), 5, 1, 1)")
        Assert.True(POSRewardAndRedeemPoint.Prepaid_DeletePaymentByPrepaidFromList(db.DbUtil, db.Conn, bill, 3, 1, 1, 1, Date.Today, 1))
        Assert.Equal(25D, CDec(HqValue("SELECT Amount FROM PrepaidCardHistory WHERE TransactionID = 5 AND PrepaidType = 4 AND CardID = 3")))
        Assert.Equal(100D, CDec(HqValue("SELECT CurrentAmountMoney FROM PrepaidCardInfo WHERE CardID = 3")))

        ' PK2 is stored at the shop but only PK1 is passed to the send, so PK2 must stay unsent;
        ' PK1 goes with its two component rows and one detail row.
        db.Exec("INSERT INTO MemberPromotionPackage (PackageID) VALUES ('PK1'), ('PK2')")
        db.Exec("INSERT INTO MemberPromotionPackageComponent (PackageID, ComponentID) VALUES ('PK1', 1), ('PK1', 2)")
        db.Exec("INSERT INTO MemberPromotionPackageDetail (PackageID, DetailID) VALUES ('PK1', 1)")
        Dim text As String = Nothing
        Assert.True(POSRewardAndRedeemPoint.MemberPromotionPackage_SendPromotionPackageDataSetViaClsWebService(db.DbUtil, db.Conn, {"PK1"}, text))
        Assert.Equal("", text)
        Assert.Equal("PK1", HqValue("SELECT GROUP_CONCAT(PackageID) FROM MemberPromotionPackage"))
        Assert.Equal(2L, CLng(HqValue("SELECT COUNT(*) FROM MemberPromotionPackageComponent WHERE PackageID = 'PK1'")))
        Assert.Equal(1L, CLng(HqValue("SELECT COUNT(*) FROM MemberPromotionPackageDetail WHERE PackageID = 'PK1'")))
        ' All three sends reached head office directly, so nothing was handed to the data sender.
        Assert.Empty(port.Take(0))
        ' The rows head office stored are marked sent at the shop (R reward and P prepaid history by type, packages, package
        ' details D); the rows not sent (the held payment's type 3, the paid-back type 6, package PK2) are not.
        Const Flags As String = "SELECT GROUP_CONCAT(f ORDER BY f) FROM (SELECT CONCAT('R', PointType, ':', AlreadyExportToHQ) f FROM RewardPointHistory UNION ALL " &
            "SELECT CONCAT('P', PrepaidType, ':', AlreadyExportToHQ) FROM PrepaidCardHistory UNION ALL SELECT CONCAT(PackageID, ':', AlreadyExportToHQ) FROM MemberPromotionPackage UNION ALL " &
            "SELECT CONCAT('D', DetailID, ':', AlreadyExportToHQ) FROM MemberPromotionPackageDetail) t"
        Assert.Equal("D1:1,P4:1,P6:0,PK1:1,PK2:0,R3:0,R4:1", CStr(db.Value(Flags)))

        ' The same rows sent again move neither balance.
        Dim again As New DataSet
        ' The already exported rows of both history tables are loaded back, and each DataTable is
        ' named after the table it came from before the set is handed to the head office send.
        For Each table As String In {"RewardPointHistory", "PrepaidCardHistory"}
            again.Tables.Add(db.Table("SELECT * FROM " & table & " WHERE AlreadyExportToHQ = 1"))
            again.Tables(again.Tables.Count - 1).TableName = table
        Next
        ' Sending duplicates of rows head office already holds must leave member 7 at 100 points,
        ' card 3 at 100 and every shop export flag as it was.
        Assert.True(CallWebservice.SetRewardPointOrPrepaidCardHistoryDataSetToHQ(db.Conn, again, text))
        Assert.Equal(100D, HqPoint(7))
        Assert.Equal(100D, CDec(HqValue("SELECT CurrentAmountMoney FROM PrepaidCardInfo WHERE CardID = 3")))
        Assert.Equal("D1:1,P4:1,P6:0,PK1:1,PK2:0,R3:0,R4:1", CStr(db.Value(Flags)))
    End Sub

    <Fact>
    Public Sub HeadOfficeDownLeavesLocalDataAndAsksTheDataSenderToResend()
        Shop("HasRedeemFeature = 2, MemberPromotionPackageFeature = 2")
        ' Every head office call in this test now goes to an address where nothing answers and
        ' fails after the 2 s timeout; Dispose restores the shared value.
        CallWebservice.HQConnectionString = HeadOfficeDown
        AddMember(7, "M007")
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 120, NOW())")
        ' The push of the local summary fails, so the method returns False while the shop's rows
        ' stay as they were.
        Assert.False(POSRewardAndRedeemPoint.ProcessAfterVoidTrasaction(db.DbUtil, db.Conn))

        ' The void check goes on with the local balance and says so in its note.
        AddHistory("H1", 5, 1, 7, 30)
        Dim note As String = Nothing
        Dim answer As Thread = AnswerMessage()
        ' The check falls back to the local 120, which covers the 30 bill 5 earned, so it passes;
        ' it still shows one box starting "Head office:" and puts the fallback text into note.
        Assert.True(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 5, 1, note))
        answer.Join()
        Assert.Equal("Can Not Get Point From HQ. Use Local Point", note)
        Assert.StartsWith("Head office:", messages(0))
        Assert.Equal(120D, LocalPoint(7))

        ' A package that could not be sent is handed to the data sender ("8|0|0").
        db.Exec("INSERT INTO MemberPromotionPackage (PackageID) VALUES ('PK1')")
        Dim text As String = Nothing
        ' The failed package send returns False with the head office error in text, leaves PK1
        ' unexported, and writes "8|0|0" to the data sender, the line the package send wrote in
        ' the first test when its setting was on.
        Assert.False(POSRewardAndRedeemPoint.MemberPromotionPackage_SendPromotionPackageDataSetViaClsWebService(db.DbUtil, db.Conn, {"PK1"}, text))
        Assert.StartsWith("SendMemberPromotionPackageDataSetToHQViaClsWebService Failed : Head office:", text)
        Assert.Equal(0, CInt(db.Value("SELECT AlreadyExportToHQ FROM MemberPromotionPackage")))
        Assert.Equal({"8|0|0"}, port.Take(1))
    End Sub

    <Fact>
    Public Sub LogaKeepsTheLinkedMembersPointsThroughEarnUseCheckAndVoid()
        ' With this feature on, points go through clsUtilData.POSLink2OtherSystem, whose Balances
        ' are keyed by linked uid and whose Sent records each call as
        ' "name|uid|card|amount|receipt".
        Shop("HasiNetLogaFeature = 1")
        Dim loga As POSLinkToOtherSystem.clsLinkToOtherSystem = clsUtilData.POSLink2OtherSystem
        ' Member 7 is linked as U7 / PC7 with 100 points there; the local summary below also
        ' starts at 100.
        LinkLoga(7, 100)
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 100, NOW())")

        ' Earn: bill 5 (2 units of product 101) gives 20 points; the history keeps Loga's balance before them and its TID.
        AddEarnRule()
        ' 2 units at 10 points each under AddEarnRule give 20, and the linked balance goes from
        ' 100 to 120.
        Assert.Equal(20D, Earn(5, 7, 2, "R5"))
        Assert.Equal(120D, loga.Balances("U7"))
        Dim earnRow As DataRow = db.Table("SELECT PreviousPoint, Reason FROM RewardPointHistory WHERE TransactionID = 5 AND PointType = 1").Rows(0)
        Assert.Equal(100D, CDec(earnRow("PreviousPoint")))
        Assert.Equal(" : Loga TID = T000001", earnRow("Reason"))
        Assert.Equal(120D, LocalPoint(7))

        ' Receipt stamping: the held points payment (redeem bill 11, 40 points) on bill 5 is used at Loga.
        AddHeldPayment(11, 5, 7, 40)
        ' The stamping runs inside a transaction the caller owns on db.Conn; during it the held 40
        ' is used at the linked system, 120 - 40 = 80, and the commit makes the new receipt
        ' visible.
        Dim trans As MySqlTransaction = db.Conn.BeginTransaction()
        POSRewardAndRedeemPoint.SetTransactionReceiptNoForDiscountOrPaymentByRedeem(db.DbUtil, db.Conn, trans, 5, 1, Date.Today, "R5", 1)
        trans.Commit()
        Assert.Equal(80D, loga.Balances("U7"))
        ' The held row's receipt "R11", set by AddHistory, becomes the new receipt "R5" joined to
        ' the old one.
        Assert.Equal("R5 : R11", db.Value("SELECT ReceiptNumber FROM RewardPointHistory WHERE HistoryID = 'H11'"))

        ' The void check reads the live Loga balance into the local summary; the void sends give both back.
        Assert.True(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 5, 1))
        Assert.Equal(80D, LocalPoint(7))
        Dim text As String = Nothing
        ' Voiding the earn takes its 20 off the linked balance: 80 - 20 = 60.
        Assert.True(POSRewardAndRedeemPoint.SendVoidRewardPointToLogaSystem(db.DbUtil, db.Conn, 5, 1, text))
        Assert.Equal(60D, loga.Balances("U7"))
        ' Voiding the points payment gives its 40 back: 60 + 40 = 100.
        Assert.True(POSRewardAndRedeemPoint.SendVoidPaymentByRedeemAndDiscountFromRedeemToLogaSystem(db.DbUtil, db.Conn, 5, 1, text))
        Assert.Equal(100D, loga.Balances("U7"))
        ' Sent keeps every call in order, including the balance read made by the void check;
        ' amounts come with four decimals, which Replace trims ("20.0000" becomes "20") before
        ' comparing.
        Assert.Equal({"SendNewPoint|U7|PC7|20|R5", "Redeem_UsePoint|U7|PC7|40|R5", "RetreiveCurrentRewardPoint|U7|PC7|0|", "VoidRewardPoint|U7|PC7|20|R5", "VoidRedeemPoint|U7|PC7|40|R5"},
                     loga.Sent.Select(Function(line) line.Replace(".0000", "")).ToArray())
    End Sub

    <Fact>
    Public Sub WebServiceVoucherRedeemIsSavedLocallyAndUsedAtLoga()
        Shop("HasRedeemFeature = 2, HasiNetLogaFeature = 1")
        ' The linked balance 250 and the local 200 differ so the assertions show which source each
        ' output comes from.
        LinkLoga(7, 250)
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 200, NOW())")
        db.Exec("INSERT INTO VoucherDetail (VoucherTypeID, TypeID, VoucherTypeName, VoucherHeader) VALUES (20, 1, 'Gift', 'GV')")
        db.Exec("INSERT INTO RedeemPointSetting (RedeemID, RedeemTypeID, RedeemName, CouponVoucherTypeID, RedeemFromDate, RedeemPoint) VALUES (2, 2, 'Gift voucher', 20, CURDATE(), 50)")
        Dim expiry As Date() = Nothing, numbers As String() = Nothing, text As String = Nothing
        Dim used, left As Decimal
        ' Two vouchers of type 20 are asked for; the redeem setting prices each at 50 points, so
        ' 100 are used: the local summary drops 200 - 100 = 100.
        Assert.True(POSRewardAndRedeemPoint.RedeemAndCreateListOfVoucherCouponNumberFromWebService(db.DbUtil, db.Conn, 1, 7, 1, 20, Date.Today, 2, expiry, numbers, used, left, text))
        Assert.Equal({"GV001000001", "GV001000002"}, numbers)
        Assert.Equal(100D, used)
        Assert.Equal(100D, LocalPoint(7))
        ' The balance handed back is the one Loga keeps.
        Assert.Equal(150D, left)
        Dim receiptNo As String = CStr(db.Value("SELECT ReceiptNumber FROM RewardPointHistory WHERE PointType = 3 AND MemberID = 7"))
        ' The linked call is made with -100 and the receipt number of the local type 3 history
        ' row, so both records share one receipt.
        Assert.Equal({"Redeem_UsePoint|U7|PC7|-100|" & receiptNo}, clsUtilData.POSLink2OtherSystem.Sent.Select(Function(line) line.Replace(".0000", "")).ToArray())
    End Sub

    <Fact>
    Public Sub LogaDownRefusesTheVoidAndLeavesTheEarnWithoutItsTidOnTheLocalBalance()
        Shop("HasiNetLogaFeature = 1")
        LinkLoga(7, 100)
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 50, NOW())")
        ' Every call on the linked object now fails with this text.
        clsUtilData.POSLink2OtherSystem.FailWithError = "Loga server is down"
        AddEarnRule()
        ' The earn still counts: 20 points, with PreviousPoint taken from the local 50 and an
        ' empty Reason because no TID came back.
        Assert.Equal(20D, Earn(5, 7, 2, "R5"))
        Dim earnRow As DataRow = db.Table("SELECT PreviousPoint, Reason FROM RewardPointHistory WHERE TransactionID = 5 AND PointType = 1").Rows(0)
        Assert.Equal(50D, CDec(earnRow("PreviousPoint")))
        Assert.Equal("", earnRow("Reason"))
        ' Without a Loga answer the balance is the local one plus the points earned; so for a member with no Loga link.
        Assert.Equal(70D, LocalPoint(7))
        ' Member 8 has no iNetLoga_MemberLink row; its earn gives the same local result, 50 + 20 =
        ' 70.
        AddMember(8, "M8")
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (8, 50, NOW())")
        Assert.Equal(20D, Earn(6, 8, 2, "R6"))
        Assert.Equal(70D, LocalPoint(8))

        Dim answer As Thread = AnswerMessage()
        ' With the linked system failing, the void check refuses and its message box shows the
        ' failure text unchanged.
        Assert.False(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 5, 1))
        answer.Join()
        Assert.Equal({"Loga server is down"}, messages)
    End Sub

    <Fact>
    Public Sub PayByPointsFindsTheMemberAtHeadOfficeAndSendsTheRedeemThere()
        ' With online member search on, the pay-by-points form looks the keyed code up at head
        ' office; member 8 and its 300 points exist only there.
        Shop("HasRedeemFeature = 2, SearchMemberOnline = 1")
        HqExec("INSERT INTO Members (MemberID, MemberCode, MemberFirstName, MemberLastName) VALUES (8, 'HQ008', 'Head', 'Office')")
        HqExec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (8, 300, NOW())")
        Dim payments As New List(Of POSTypeClass.PaymentDetail_Data)
        ' The member (and the 300 points head office gives) is found at head office; by the time the cashier submits,
        ' head office has 250 left, and that is the balance the payment takes its 100 points from.
        Assert.True(PayByPoints(OpenBill(6, 0), 100, "HQ008", payments, Sub() HqExec("UPDATE RewardPointSummary SET TotalPoint = 250")))
        Assert.Equal("Head", db.Value("SELECT MemberFirstName FROM Members WHERE MemberID = 8"))
        Assert.Equal(8, payments.Single().RedeemMemberID)
        ' 100 points at 10 points per 1 under OpenBill's setting pay 10; the local summary becomes
        ' 250 - 100 = 150, taken from the balance read at submit rather than the 300 seen at
        ' look-up.
        Assert.Equal(10D, payments.Single().PayPrice)
        Assert.Equal(150D, LocalPoint(8))
        ' The type 3 row sent to head office records the 250 it started from and the -100 taken.
        Dim sent As DataRow = HqTable("SELECT PreviousPoint, TotalPoint FROM RewardPointHistory WHERE PointType = 3 AND MemberID = 8").Rows(0)
        Assert.Equal({250D, -100D}, {CDec(sent("PreviousPoint")), CDec(sent("TotalPoint"))})
        Assert.Empty(port.Take(0))
    End Sub

    <Fact>
    Public Sub PrepaidCardIsLookedUpAtHeadOfficeAndItsNewAmountSentBack()
        Shop("PrepaidFeatureType = 2")
        HqExec("INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, CurrentAmountMoney) VALUES (3, 1, 'C003', 75)")
        ' Kept because the cashier thread switches the shared connection string to the dead
        ' address and must put the real one back.
        Dim hqAddress As String = CallWebservice.HQConnectionString
        Dim shown As New List(Of String)
        ' The clerk thread waits for the adjust form, which only opens from inside the cashier's
        ' handler when xcmdEditPrepaidAmount is clicked; both threads start before
        ' Prepaid_ManagePrepaidInfo blocks on its first form.
        Dim clerk As Thread = UiDriver.OnForm(Function(f) f.GetType().Name = "frmAdjustPrepaidAmount",
                                              Sub(f)
                                                  ' The keypad keys 2 then 5, an adjustment of 25, so
                                                  ' the card goes 75 + 25 = 100.
                                                  UiDriver.Click(f, "cmdKeyPadTwo")
                                                  UiDriver.Click(f, "cmdKeyPadFive")
                                                  UiDriver.Find(Of TextBox)(f, "txtNote").Text = "Top up at the desk"
                                                  UiDriver.Click(f, "xcmdSubmit")
                                              End Sub)
        Dim cashier As Thread = UiDriver.OnForm(Function(f) f.GetType().Name = "frmPrepaidInfo",
                                                Sub(f)
                                                    Dim cardNo As TextBox = UiDriver.Find(Of TextBox)(f, "txtPrepaidCardNo")
                                                    ' Head office is unreachable for the first Enter
                                                    ' only, so the footer shows the text for a failed
                                                    ' connection; the second Enter, with the address
                                                    ' restored, loads 75.00.
                                                    CallWebservice.HQConnectionString = HeadOfficeDown
                                                    cardNo.Text = "C003"
                                                    PressEnter(cardNo)
                                                    shown.Add(UiDriver.Find(Of Label)(f, "lblFooter").Text)
                                                    CallWebservice.HQConnectionString = hqAddress
                                                    PressEnter(cardNo)
                                                    shown.Add(UiDriver.Find(Of Control)(f, "txtCurrentPrepaidAmount").Text)
                                                    UiDriver.Click(f, "xcmdEditPrepaidAmount")
                                                    shown.Add(UiDriver.Find(Of Control)(f, "txtCurrentPrepaidAmount").Text)
                                                    UiDriver.Click(f, "cmdCancel")
                                                End Sub)
        POSRewardAndRedeemPoint.Prepaid_ManagePrepaidInfo(db.DbUtil, db.Conn)
        cashier.Join()
        clerk.Join()
        ' Expected in order: the footer text from the failed look-up, the amount read from head
        ' office, and the amount after the clerk's adjustment.
        Assert.Equal({"!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ !!", "75.00", "100.00"}, shown)
        Assert.Equal(100D, CDec(db.Value("SELECT CurrentAmountMoney FROM PrepaidCardInfo WHERE CardID = 3")))
        Assert.Equal(100D, CDec(HqValue("SELECT CurrentAmountMoney FROM PrepaidCardInfo WHERE CardID = 3")))
        ' The adjustment reaches head office as a type 5 history row of +25 along with the new
        ' amount.
        Assert.Equal(25D, CDec(HqValue("SELECT Amount FROM PrepaidCardHistory WHERE CardID = 3 AND PrepaidType = 5")))
    End Sub

    <Fact>
    Public Sub OnlineRedeemMovesTheHeadOfficeBalanceSoTheNextLookUpShowsWhatIsLeft()
        ' Member 1 exists locally but only head office holds its 640 points and no local summary
        ' row exists; the form still shows head office's balance.
        Shop("HasRedeemFeature = 2, SearchMemberOnline = 0")
        AddMember(1, "M001")
        HqExec("INSERT INTO RewardPointSummary (MemberID, TotalPoint) VALUES (1, 640)")
        ' Product 11 in redeem set 1, priced at 30 points, valid since 2000 and linked to shop 1,
        ' gives the form one redeem name button and one product button.
        db.Exec("INSERT INTO ProductGroup VALUES (1, 1); INSERT INTO ProductDept VALUES (1, 1); INSERT INTO Products (ProductID, ProductDeptID, ProductCode, ProductName) VALUES (11, 1, 'P11', 'Mug');" &
                "INSERT INTO RedeemPointSetting (RedeemID, RedeemTypeID, RedeemName, RedeemFromDate, RedeemPoint) VALUES (1, 1, 'Gifts', '2000-01-01', 30);" &
                "INSERT INTO RedeemPointShopLink VALUES (1, 1); INSERT INTO RedeemPointProduct VALUES (1, 11)")
        Dim shown As New List(Of String)
        Dim cashier As Thread = UiDriver.OnForm(Function(f) f.GetType().Name = "frmRedeemPointTransaction",
                                                Sub(f)
                                                    Dim memberCode As TextBox = UiDriver.Find(Of TextBox)(f, "txtMemberCode")
                                                    memberCode.Text = "M001"
                                                    PressEnter(memberCode)
                                                    shown.Add(UiDriver.Find(Of Control)(f, "txtCurrentRewardPoint").Text)
                                                    UiDriver.Click(f, "cmdRedeemName1")
                                                    UiDriver.Click(f, "cmdRedeemProduct1")
                                                    ' Submitting redeems 30 at head office: a -30 type 3
                                                    ' row there and 640 - 30 = 610, which the second
                                                    ' look-up shows, so the form reads the moved balance
                                                    ' again.
                                                    UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                                                    memberCode.Text = "M001"
                                                    PressEnter(memberCode)
                                                    shown.Add(UiDriver.Find(Of Control)(f, "txtCurrentRewardPoint").Text)
                                                    UiDriver.Click(f, "xcmdClose")
                                                End Sub)
        POSRewardAndRedeemPoint.RedeemPoint(db.DbUtil, db.Conn, 0)
        cashier.Join()
        Assert.Equal({"640.00", "610.00"}, shown)
        Assert.Equal(-30D, CDec(HqValue("SELECT TotalPoint FROM RewardPointHistory WHERE PointType = 3 AND MemberID = 1")))
        Assert.Equal(610D, HqPoint(1))
        Assert.Equal(610D, LocalPoint(1))
    End Sub

    <Fact>
    Public Sub CardPaymentMovesTheHeadOfficeAmountSoTheNextBillShowsWhatIsLeft()
        Shop("PrepaidFeatureType = 2")
        HqExec("INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, CurrentAmountMoney) VALUES (100, 1, 'C-100', 300)")
        Dim shown As New List(Of String)
        ' Bill 5 pays 120 from card C-100, which holds 300; bill 6 only looks the card up, sees
        ' 180.00 and closes the form, so PayByPrepaid returns False for it.
        For Each transID As Integer In {5, 6}
            Dim cashier As Thread = UiDriver.OnForm(Function(f) f.GetType().Name = "frmPayByPrepaid",
                                                    Sub(f)
                                                        Dim cardNo As TextBox = UiDriver.Find(Of TextBox)(f, "txtPrepaidCardNo")
                                                        cardNo.Text = "C-100"
                                                        PressEnter(cardNo)
                                                        shown.Add(UiDriver.Find(Of Control)(f, "txtCurrentPrepaidAmount").Text)
                                                        UiDriver.Click(f, If(transID = 5, "xcmdSubmitPayment", "xcmdClose"))
                                                    End Sub)
            Dim bill As New POSTypeClass.Data_TransactionDetail With {.TransactionID = transID, .ComputerID = 1, .SaleDate = Date.Today}
            bill.TransactionSummary.fGrandTotalPrice = 120
            Dim payPrice As Decimal, index As Integer
            ' The PayType 9 row is passed as the pay type and 120 as the amount to pay, matching
            ' the bill's grand total.
            Assert.Equal(transID = 5, POSRewardAndRedeemPoint.PayByPrepaid(db.DbUtil, db.Conn, bill, New List(Of POSTypeClass.PaymentDetail_Data),
                                                                           db.Table("SELECT * FROM PayType WHERE PayTypeID = 9"), 0, 120, 0, "", payPrice, index))
            cashier.Join()
        Next
        Assert.Equal({"300.00", "180.00"}, shown)
        Assert.Equal(-120D, CDec(HqValue("SELECT Amount FROM PrepaidCardHistory WHERE CardID = 100 AND PrepaidType = 2")))
        Assert.Equal(180D, CDec(HqValue("SELECT CurrentAmountMoney FROM PrepaidCardInfo WHERE CardID = 100")))
        ' The payment's history row sent to head office is marked exported at the shop.
        Assert.Equal(1, CInt(db.Value("SELECT AlreadyExportToHQ FROM PrepaidCardHistory WHERE CardID = 100")))
        ' Voiding the paid bill once the card is marked offline puts the 120 back on its stored 180, with the host's note.
        db.Exec("UPDATE PrepaidCardInfo SET OnlineStatus = 0 WHERE CardID = 100")
        Using trans As MySqlTransaction = db.Conn.BeginTransaction()
            Assert.True(POSRewardAndRedeemPoint.Prepaid_VoidTransaction(db.DbUtil, db.Conn, trans, 5, 1, 1, Date.Today, "NOW()", 1, "wrong card"))
            trans.Commit()
        End Using
        Assert.Equal(300D, CDec(db.Value("SELECT CurrentAmountMoney FROM PrepaidCardInfo WHERE CardID = 100")))
        Assert.Equal("wrong card", db.Value("SELECT PrepaidComment FROM PrepaidCardHistory WHERE CardID = 100 AND PrepaidType = 4"))
    End Sub

    <Fact>
    Public Sub ValueDesignBalanceCheckOpensFromThePrepaidMenu()
        ' Value Design alone: the prepaid menu goes straight to the card reader's balance screen.
        Shop("HasPrepaidCardFeature = 0, HasValueDesignCashCardFeature = 1")
        ' The reader form is matched by its title; clicking btnOK closes it so
        ' Prepaid_ManagePrepaidInfo can return.
        Dim reader As Thread = UiDriver.OnForm(Function(f) f.Text = "Value Design", Sub(f) UiDriver.Click(f, "btnOK"))
        POSRewardAndRedeemPoint.Prepaid_ManagePrepaidInfo(db.DbUtil, db.Conn)
        reader.Join()
        ' With prepaid cards too, the option menu offers it.
        Shop("HasPrepaidCardFeature = 1, HasValueDesignCashCardFeature = 1")
        reader = UiDriver.OnForm(Function(f) f.Text = "Value Design", Sub(f) UiDriver.Click(f, "btnOK"))
        ' With both features on, the option menu opens first and its button opens the same reader
        ' form before Cancel closes the menu.
        Dim cashier As Thread = UiDriver.OnForm(Function(f) f.GetType().Name = "frmManagePrepaidOption",
                                                Sub(f)
                                                    UiDriver.Click(f, "xcmdValueDesignCheckBalance")
                                                    UiDriver.Click(f, "xcmdCancel")
                                                End Sub)
        POSRewardAndRedeemPoint.Prepaid_ManagePrepaidInfo(db.DbUtil, db.Conn)
        cashier.Join()
        reader.Join()
        ' Each opening of the reader form records one balance-check call, two in all across both
        ' paths.
        Assert.Equal({"ValueDesign_CheckBalance", "ValueDesign_CheckBalance"}, clsUtilData.POSLink2OtherSystem.Sent)
    End Sub

    <Fact>
    Public Sub PontaTakesThePointsPaymentAndVoidsItByItsReference()
        ' With the third-party reward system on, points payments go to ClassLibPonta, which
        ' records each accepted redemption in Redemptions.
        Shop("ThirdPartyRewardSystem = 1")
        Dim bill As POSTypeClass.Data_TransactionDetail = OpenBill(5, 7, "PONTA7")
        ' 100 points on bill 5 (total 300) of member 7, who holds 500: the redemption carries the
        ' card, the bill total, the points and one item, and the local summary drops to 400.
        Assert.True(PayByPoints(bill, 100))
        Dim sent As ClassLibPonta.PontaRedemption = ClassLibPonta.ClassLibPonta.Redemptions.Single()
        Assert.Equal({"PONTA7", "300", "100", "1"}, {sent.CardNo, sent.PayPrice, sent.RedeemPoint, sent.ItemCount})
        Dim receiptNo As String = sent.ReceiptNo
        Assert.NotEqual("", receiptNo)
        ' RedeemNote joins card, receipt and the returned reference with "|"; the void below looks
        ' the redemption up by that reference.
        Assert.Equal("PONTA7|" & receiptNo & "|" & sent.LastTxnRefNo, db.Value("SELECT RedeemNote FROM RedeemPointOrderTransaction WHERE PayForTransactionID = 5"))
        Assert.Equal(400D, LocalPoint(7))

        Assert.True(POSRewardAndRedeemPoint.Ponta_VoidPaymentByRedeem(db.DbUtil, db.Conn, 5, 1, 1))
        Assert.True(sent.Voided)
        ' Ponta knows no live redemption by that reference any more: its error is shown and the void refused.
        Dim answer As Thread = AnswerMessage()
        ' A second void of the same payment finds no live redemption, so the library's error is
        ' shown and the call returns False.
        Assert.False(POSRewardAndRedeemPoint.Ponta_VoidPaymentByRedeem(db.DbUtil, db.Conn, 5, 1, 1))
        answer.Join()
        Assert.Equal({"Unknown Ponta reference: " & sent.LastTxnRefNo}, messages)
    End Sub

    <Fact>
    Public Sub PontaRefusingThePaymentTakesTheRedeemBack()
        Shop("ThirdPartyRewardSystem = 1")
        ' Makes the redemption call fail with this error code.
        ClassLibPonta.ClassLibPonta.FailWithErrorCode = "E99"
        Dim bill As POSTypeClass.Data_TransactionDetail = OpenBill(5, 7, "PONTA7")
        Dim answer As Thread = AnswerMessage()
        Assert.False(PayByPoints(bill, 100))
        answer.Join()
        Assert.Equal({"Ponta server refused the redemption"}, messages)
        Assert.Empty(ClassLibPonta.ClassLibPonta.Redemptions)
        ' The refused payment leaves its redeem order with PayForTransactionID -5, the bill id
        ' negated, and status 3, while the member keeps all 500 points.
        Assert.Equal(3, CInt(db.Value("SELECT TransactionStatusID FROM RedeemPointOrderTransaction WHERE PayForTransactionID = -5")))
        Assert.Equal(500D, LocalPoint(7))
        ' The error code is written to ErrorLog in the form "ErrorCode = E99".
        Assert.Contains("ErrorCode = E99", CStr(db.Value("SELECT GROUP_CONCAT(ErrorText) FROM ErrorLog")))
    End Sub

    <Fact>
    Public Sub EndOfDayClosesHeldPontaPaymentsAndSendsOtherVoidedPointsToHeadOffice()
        Shop("HasRedeemFeature = 2, ThirdPartyRewardSystem = 1")
        AddMember(7, "M007")
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 60, NOW())")
        AddHeldPayment(11, 5, 7, 40)
        ' With the third-party system on, end of day closes held payment 11 as status 2 without
        ' giving its 40 back or touching head office (no summary row appears there), yet writes
        ' "2|0|0" to the data sender.
        POSRewardAndRedeemPoint.VoidHoldPaymentByRedeemWhenEndDay(db.DbUtil, db.Conn, Date.Today, 1, 1, 1)
        Assert.Equal(2, CInt(db.Value("SELECT TransactionStatusID FROM RedeemPointOrderTransaction WHERE TransactionID = 11")))
        Assert.Equal(60D, LocalPoint(7))
        Assert.Equal(0L, CLng(HqValue("SELECT COUNT(*) FROM RewardPointSummary")))
        Assert.Equal({"2|0|0"}, port.Take(1))

        Shop("ThirdPartyRewardSystem = 0")
        AddHeldPayment(12, 6, 7, 40)
        ' With it off, held payment 12 is voided as status 3: 60 + 40 = 100 locally and at head
        ' office, plus another "2|0|0" line.
        POSRewardAndRedeemPoint.VoidHoldPaymentByRedeemWhenEndDay(db.DbUtil, db.Conn, Date.Today, 1, 1, 1)
        Assert.Equal(3, CInt(db.Value("SELECT TransactionStatusID FROM RedeemPointOrderTransaction WHERE TransactionID = 12")))
        Assert.Equal(100D, LocalPoint(7))
        Assert.Equal(100D, HqPoint(7))
        Assert.Equal({"2|0|0"}, port.Take(1))
    End Sub

    <Fact>
    Public Sub PontaCardEarnsOnlyUpToItsDailyLimit()
        Shop("ThirdPartyRewardSystem = 1")
        ' The property change is only read after LoadSettings, just as Shop reloads after changing
        ' ShopProperty.
        db.Exec("UPDATE ProgramProperty SET PropertyTextValue = '1' WHERE PropertyID = 116")
        db.LoadSettings()
        AddMember(7, "M007")
        AddEarnRule()
        ' Card PONTA7 already earned today on closed bill 4.
        db.Exec("INSERT INTO OrderTransaction (TransactionID, ComputerID, SaleDate, ShopID, ReferenceNo) VALUES (4, 1, CURDATE(), 1, 'PONTA7')")
        AddHistory("H4", 4, 1, 7, 20)
        ' Bill 5 on the same card earns 0, while bill 6 on card PONTA8 earns the full 2 units x 10
        ' = 20.
        Assert.Equal(0D, Earn(5, 7, 2, "R5", "PONTA7"))
        Assert.Equal(20D, Earn(6, 7, 2, "R6", "PONTA8"))
    End Sub

#Region "Helpers"

    ''' <summary>Empties the Ponta and Loga stand-ins and clears their failure settings.</summary>
    Private Shared Sub ResetPontaAndLoga()
        ' Shared state lives on these objects across tests, so it is emptied in both the
        ' constructor and Dispose.
        ClassLibPonta.ClassLibPonta.Redemptions.Clear()
        ClassLibPonta.ClassLibPonta.FailWithErrorCode = ""
        ' A new instance drops balances, sent lines and failure text; LinkLoga must run after this
        ' because it writes into whichever instance is current.
        clsUtilData.POSLink2OtherSystem = New POSLinkToOtherSystem.clsLinkToOtherSystem
    End Sub

    ''' <summary>Sets ShopProperty columns of shop 1 and reloads the settings as the host does.</summary>
    Private Sub Shop(ByVal assignments As String)
        ' assignments is pasted into the SET clause as given, e.g. "HasRedeemFeature = 2,
        ' PrepaidFeatureType = 2"; the reload is needed because the module works from cached
        ' settings.
        db.Exec("UPDATE ShopProperty SET " & assignments & " WHERE ShopID = 1")
        db.LoadSettings()
    End Sub

    Private Sub AddMember(ByVal memberID As Integer, ByVal code As String)
        ' MemberFirstName is "Name" plus the id, e.g. "Name7", which tells these rows apart from
        ' the "Head" member copied in from head office.
        db.Exec("INSERT INTO Members (MemberID, MemberCode, MemberFirstName, MemberLastName) VALUES (" & memberID & ", '" & code & "', 'Name" & memberID & "', 'Last')")
    End Sub

    ''' <summary>A RewardPointHistory row of bill transID on computer 1, shop 1, dated today.</summary>
    Private Sub AddHistory(ByVal historyID As String, ByVal transID As Integer, ByVal pointType As Integer, ByVal memberID As Integer, ByVal points As Decimal)
        ' ReceiptNumber is "R" plus the bill id, e.g. "R11" for bill 11, which the receipt
        ' stamping test expects to see joined to the new receipt.
        db.Exec("INSERT INTO RewardPointHistory (HistoryID, HistoryComputerID, TransactionID, ComputerID, PointType, ShopID, ReceiptNumber, TotalPoint, PointDate, MemberID, HistoryDateTime) " &
                "VALUES ('" & historyID & "', 1, " & transID & ", 1, " & pointType & ", 1, 'R" & transID & "', " & points & ", CURDATE(), " & memberID & ", NOW())")
    End Sub

    ''' <summary>Links member memberID to Loga uid U&lt;id&gt; / card PC&lt;id&gt; holding points there.</summary>
    Private Sub LinkLoga(ByVal memberID As Integer, ByVal points As Decimal)
        AddMember(memberID, "M" & memberID)
        ' The uid and card id are "U" and "PC" plus the member id, e.g. U7 and PC7, matching the
        ' lines recorded in Sent.
        db.Exec("INSERT INTO iNetLoga_MemberLink (MemberID, Loga_UID, Loga_PCardID) VALUES (" & memberID & ", 'U" & memberID & "', 'PC" & memberID & "')")
        ' Balances is keyed by the uid, so later tests read the linked balance as Balances("U7").
        clsUtilData.POSLink2OtherSystem.Balances("U" & memberID) = points
    End Sub

    ''' <summary>Earn rule 1 of shop 1: 10 points per unit of product 101 (amount base).</summary>
    Private Sub AddEarnRule()
        ' The rule starts yesterday so it is in force today; with PerPoint 10 and the product link
        ' below, 2 units of product 101 earn 20 in the tests.
        db.Exec("INSERT INTO RewardPointSetting (RewardSettingID, StartPointTime, PointBaseOn, CalculatePrice, PerPoint) VALUES (1, CURDATE() - INTERVAL 1 DAY, 1, 1, 10)")
        db.Exec("INSERT INTO RewardPointProductSetting (RewardSettingID, ProductID) VALUES (1, 101)")
        db.Exec("INSERT INTO RewardPointShopLink (RewardSettingID, ShopID) VALUES (1, 1)")
    End Sub

    ''' <summary>Open bill transID of units of product 101 for memberID, earned as the host does at payment; returns the points.</summary>
    Private Function Earn(ByVal transID As Integer, ByVal memberID As Integer, ByVal units As Integer, ByVal receiptNo As String, Optional ByVal referenceNo As String = "") As Decimal
        ' The bill is written to the front tables and also built as the object passed in;
        ' referenceNo goes on the front bill row, where the card-limit test puts its card numbers.
        db.Exec("INSERT INTO OrderTransactionFront (TransactionID, ComputerID, SaleDate, ShopID, ReferenceNo) VALUES (" & transID & ", 1, CURDATE(), 1, '" & referenceNo & "')")
        db.Exec("INSERT INTO OrderDetailFront (TransactionID, ComputerID, OrderDetailID, ProductID, OrderStatusID, Amount) VALUES (" & transID & ", 1, 1, 101, 1, " & units & ")")
        Dim bill As New POSTypeClass.Data_TransactionDetail With {.TransactionID = transID, .ComputerID = 1, .SaleDate = Date.Today}
        bill.OrderList.Add(New POSTypeClass.Data_OrderDetail With {.iProductID = 101, .fAmount = units})
        Dim previous, points As Decimal
        ' The earn runs inside a transaction the caller owns; committing here makes the history
        ' and summary it wrote visible to the test's later reads.
        Dim trans As MySqlTransaction = db.Conn.BeginTransaction()
        ' previous and points are filled by the call but only the returned total is used.
        Dim earned As Decimal = POSRewardAndRedeemPoint.CalculateAndInsertRewardPoint(db.DbUtil, db.Conn, trans, bill, receiptNo, 1, 100, memberID, 1,
                                                                                       pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(Date.Now), 1, previous, points)
        trans.Commit()
        Return earned
    End Function

    ''' <summary>Member memberID with 500 points, pay by points for shop 1 (10 points = 1) and open bill transID (one line, 300) of that member.</summary>
    Private Function OpenBill(ByVal transID As Integer, ByVal memberID As Integer, ByVal memberCode As String) As POSTypeClass.Data_TransactionDetail
        AddMember(memberID, memberCode)
        ' Every member opened this way starts with 500 local points, the figure the third-party
        ' tests start from.
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (" & memberID & ", 500, NOW())")
        Return OpenBill(transID, memberID)
    End Function

    ''' <summary>Pay by points for shop 1 (10 points = 1) and open bill transID (one line, 300) of memberID (0 = none).</summary>
    Private Function OpenBill(ByVal transID As Integer, ByVal memberID As Integer) As POSTypeClass.Data_TransactionDetail
        ' Redeem type 3 at 10 points per payment unit of 1, so 100 points pay 10; it starts
        ' yesterday so it applies today.
        db.Exec("INSERT INTO RedeemPointSetting (RedeemID, RedeemTypeID, RedeemName, RedeemFromDate, RedeemPoint, PerPaymentAmount) VALUES (1, 3, 'Pay by points', CURDATE() - INTERVAL 1 DAY, 10, 1)")
        db.Exec("INSERT INTO RedeemPointShopLink (RedeemID, ShopID) VALUES (1, 1)")
        ' MemberDiscountID on the front row and on the object carries the member; 0 leaves the
        ' bill without one.
        db.Exec("INSERT INTO OrderTransactionFront (TransactionID, ComputerID, SaleDate, ShopID, MemberDiscountID) VALUES (" & transID & ", 1, CURDATE(), 1, " & memberID & ")")
        Dim bill As New POSTypeClass.Data_TransactionDetail With {.TransactionID = transID, .ComputerID = 1, .SaleDate = Date.Today}
        bill.OrderList.Add(New POSTypeClass.Data_OrderDetail With {.iProductID = 101, .fAmount = 1})
        ' The bill totals of 300 are what the payment sees as the amount due and what the
        ' third-party redemption reports as PayPrice.
        bill.TransactionSummary.fTotalRetailPrice = 300
        bill.TransactionSummary.fGrandTotalPrice = 300
        bill.TransactionSummary.fTotalProductAmount = 1
        bill.TransactionDiscountDetail.MemberDiscountID = memberID
        Return bill
    End Function

    ''' <summary>
    ''' Pay by points on bill as the host calls it: the cashier keys the member code (when given) and the points
    ''' and submits (beforeSubmit runs just before), and closes the form if it stays open. Returns the host's answer; the
    ''' payment line goes to payments.
    ''' </summary>
    Private Function PayByPoints(ByVal bill As POSTypeClass.Data_TransactionDetail, ByVal points As Integer, Optional ByVal memberCode As String = Nothing,
                                 Optional ByVal payments As List(Of POSTypeClass.PaymentDetail_Data) = Nothing, Optional ByVal beforeSubmit As Action = Nothing) As Boolean
        ' A fresh list when none is given, so callers that do not inspect the payment line need
        ' not pass one.
        payments = If(payments, New List(Of POSTypeClass.PaymentDetail_Data))
        Dim index As Integer
        Dim cashier As Thread = UiDriver.OnForm(Function(f) f.GetType().Name = "frmPayByRedeem",
                                                Sub(f)
                                                    ' The member code is keyed and confirmed only when
                                                    ' given; without it the member comes from the bill.
                                                    If memberCode IsNot Nothing Then
                                                        UiDriver.Find(Of TextBox)(f, "txtMemberCode").Text = memberCode
                                                        UiDriver.Click(f, "cmdKeyPadOk")
                                                    End If
                                                    UiDriver.Find(Of TextBox)(f, "txtRedeemPoint").Focus()
                                                    UiDriver.Find(Of TextBox)(f, "txtRedeemPoint").Text = CStr(points)
                                                    UiDriver.Click(f, "cmdKeyPadOk")
                                                    ' beforeSubmit runs after the points are keyed and
                                                    ' before submit, the point where a test can change
                                                    ' head office between look-up and payment.
                                                    If beforeSubmit IsNot Nothing Then beforeSubmit()
                                                    UiDriver.Click(f, "xcmdSubmitPayment")
                                                    ' If the payment was refused and the form stayed
                                                    ' open, it is closed so PayByRedeemPoint returns and
                                                    ' Join does not wait for the watchdog.
                                                    If f.Visible Then UiDriver.Click(f, "xcmdClose")
                                                End Sub)
        ' PayType 10 and an amount due of 300 match OpenBill's totals; the call blocks until the
        ' cashier thread has closed the modal form.
        Dim paid As Boolean = POSRewardAndRedeemPoint.PayByRedeemPoint(db.DbUtil, db.Conn, bill, payments, db.Table("SELECT * FROM PayType WHERE PayTypeID = 10"), 0, 300, index)
        cashier.Join()
        Return paid
    End Function

    ''' <summary>Redeem bill transID holding a points payment on open bill payForID, with its history row.</summary>
    Private Sub AddHeldPayment(ByVal transID As Integer, ByVal payForID As Integer, ByVal memberID As Integer, ByVal points As Decimal)
        ' Status 9 marks the redeem bill as held for payment on bill payForID.
        db.Exec("INSERT INTO RedeemPointOrderTransaction (TransactionID, ComputerID, TransactionStatusID, RedeemDate, ShopID, MemberID, TotalRedeemPoint, IsForPayment, PayForTransactionID, PayForComputerID) " &
                "VALUES (" & transID & ", 1, 9, CURDATE(), 1, " & memberID & ", " & points & ", 1, " & payForID & ", 1)")
        ' The matching type 3 history row holds the points negated, e.g. -40 for a 40-point
        ' payment.
        AddHistory("H" & transID, transID, 3, memberID, -points)
    End Sub

    ''' <summary>A head office address where nothing answers.</summary>
    Private Shared ReadOnly HeadOfficeDown As String = TestDb.Server.Replace("port=3306", "port=1") & ";Connection Timeout=2"

    ''' <summary>The cashier presses Enter in box.</summary>
    Private Shared Sub PressEnter(ByVal box As TextBox)
        ' KeyPress is raised through the protected Control.OnKeyPress with the Enter character, so
        ' the form's Enter handling runs as it would for a real key press.
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs(ChrW(Keys.Enter))})
    End Sub

    Private Sub HqExec(ByVal sql As String)
        ' Runs on the shared head office connection; tests use it to set up rows there or to move
        ' a balance mid-test.
        Call New MySqlCommand(sql, hq).ExecuteNonQuery()
    End Sub

    Private Function HqValue(ByVal sql As String) As Object
        ' Returns the first column of the first row as an Object, which callers convert with CDec,
        ' CLng or CStr.
        Return New MySqlCommand(sql, hq).ExecuteScalar()
    End Function

    Private Function HqTable(ByVal sql As String) As DataTable
        Dim dt As New DataTable
        Using adapter As New MySqlDataAdapter(sql, hq)
            adapter.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Reads member memberID's summary at head office; ExecuteScalar gives Nothing for no row,
    ''' which CDec turns into 0.
    ''' </summary>
    Private Function HqPoint(ByVal memberID As Integer) As Decimal
        Return CDec(HqValue("SELECT TotalPoint FROM RewardPointSummary WHERE MemberID = " & memberID))
    End Function

    ''' <summary>
    ''' Same read on the shop's database, giving the local summary the module keeps alongside head
    ''' office's.
    ''' </summary>
    Private Function LocalPoint(ByVal memberID As Integer) As Decimal
        Return CDec(db.Value("SELECT TotalPoint FROM RewardPointSummary WHERE MemberID = " & memberID))
    End Function

    ''' <summary>Answers the next message box with OK, keeping its text in messages.</summary>
    Private Function AnswerMessage() As Thread
        ' Waits on its own thread for the next message box; start it before the call that shows
        ' the box, and Join afterwards so messages is complete before it is checked.
        Return UiDriver.OnForm(Function(f) f.GetType().Name = "MessageForm",
                               Sub(f)
                                   messages.Add(UiDriver.Find(Of Label)(f, "lblMessage").Text)
                                   UiDriver.Click(f, "btnOK")
                               End Sub)
    End Function

    ''' <summary>Stands for the front program's data sender: keeps each line written to 127.0.0.1:5100.</summary>
    Private Class PortListener
        Implements IDisposable

        ''' <summary>
        ''' Bound to the loopback address only, on the port the data sender writes to.
        ''' </summary>
        Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 5100)
        Private ReadOnly lines As New List(Of String)

        Public Sub New()
            listener.Start()
            Dim th As New Thread(Sub()
                                     Try
                                         While True
                                             ' Each connection counts as one message: only its
                                             ' first line is read before the client is closed.
                                             Using client As TcpClient = listener.AcceptTcpClient(), reader As New StreamReader(client.GetStream())
                                                 Dim line As String = reader.ReadLine()
                                                 ' Take reads and clears the list from the test
                                                 ' thread, so every access is under the same lock.
                                                 SyncLock lines
                                                     lines.Add(line)
                                                 End SyncLock
                                             End Using
                                         End While
                                     Catch ex As Exception
                                     End Try
                                 End Sub)
            ' A background thread, so the blocked accept never keeps the test process alive.
            th.IsBackground = True
            th.Start()
        End Sub

        ''' <summary>Waits up to 3 s for count lines (or 300 ms when none are expected), then returns and forgets all lines so far.</summary>
        Public Function Take(ByVal count As Integer) As String()
            ' With count 0 the full 300 ms is always waited so stray lines are caught; otherwise
            ' it returns as soon as count lines are in or after 3 s.
            Dim deadline As Date = Date.Now.AddMilliseconds(If(count = 0, 300, 3000))
            Do
                SyncLock lines
                    If (count > 0 AndAlso lines.Count >= count) OrElse Date.Now >= deadline Then
                        ' All lines collected so far are returned, which may be more than count,
                        ' and the list is cleared so the next Take starts empty.
                        Dim result As String() = lines.ToArray()
                        lines.Clear()
                        Return result
                    End If
                End SyncLock
                ' Polls every 50 ms without holding the lock, so the accept thread can add lines
                ' meanwhile.
                Thread.Sleep(50)
            Loop
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            listener.Stop()
        End Sub
    End Class

#End Region

End Class
