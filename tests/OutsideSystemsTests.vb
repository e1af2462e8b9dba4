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

    Private ReadOnly db As New TestDb
    Private ReadOnly hq As MySqlConnection
    Private ReadOnly port As New PortListener
    Private ReadOnly messages As New List(Of String)

    Public Sub New()
        Dim hqName As String = TestDb.Name.Replace("_test", "") & "_hq"
        Using admin As New MySqlConnection(TestDb.Server)
            admin.Open()
            Call New MySqlCommand("DROP DATABASE IF EXISTS " & hqName & "; CREATE DATABASE " & hqName & " CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci", admin).ExecuteNonQuery()
        End Using
        CallWebservice.HQConnectionString = TestDb.Server & ";database=" & hqName
        hq = New MySqlConnection(CallWebservice.HQConnectionString)
        hq.Open()
        Call New MySqlScript(hq, File.ReadAllText(Path.Combine(TestDb.RepoRoot(), "stubs", "hq-schema.sql"))).Execute()
        ClassLibPonta.ClassLibPonta.Redemptions.Clear()
        ClassLibPonta.ClassLibPonta.FailWithErrorCode = ""
        clsUtilData.POSLink2OtherSystem = New POSLinkToOtherSystem.clsLinkToOtherSystem
        db.LoadSettings()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CallWebservice.HQConnectionString = Nothing
        port.Dispose()
        hq.Dispose()
        db.Dispose()
    End Sub

    <Fact>
    Public Sub DataSenderGetsOneLinePerEntryPointWhenItsSettingIsOn()
        POSRewardAndRedeemPoint.SendRewardDataViaDataWebService(db.DbUtil, db.Conn)
        POSRewardAndRedeemPoint.Prepaid_SendPrepaidDataViaDataWebService(db.DbUtil, db.Conn)
        POSRewardAndRedeemPoint.MemberPromotionPackage_SendPromotionPackageDataViaDataWebService(db.DbUtil, db.Conn)
        Assert.Empty(port.Take(0))
        ' The Value Design card info send has no setting of its own.
        POSRewardAndRedeemPoint.Prepaid_SendPrepaidDataViaDataWebServiceForValueDesignCardInfo(db.DbUtil, db.Conn)
        Assert.Equal({"7|0|0"}, port.Take(1))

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
        Assert.True(POSRewardAndRedeemPoint.ProcessAfterVoidTrasaction(db.DbUtil, db.Conn))
        Assert.Equal(120D, HqPoint(7))

        ' The void check takes the balance head office gives: 80 covers the 30 earned by bill 5, 20 does not.
        AddHistory("H1", 5, 1, 7, 30)
        HqExec("UPDATE RewardPointSummary SET TotalPoint = 80")
        Dim note As String = Nothing
        Assert.True(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 5, 1, note))
        Assert.Equal("", note)
        Assert.Equal(80D, LocalPoint(7))
        HqExec("UPDATE RewardPointSummary SET TotalPoint = 20")
        Dim answer As Thread = AnswerMessage()
        Assert.False(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 5, 1, note))
        answer.Join()
        Assert.Equal(1, messages.Count)
        Assert.Equal(20D, LocalPoint(7))
    End Sub

    <Fact>
    Public Sub HeadOfficeStoresTheHistoriesAndPackagesTheShopSends()
        Shop("HasRedeemFeature = 2, PrepaidFeatureType = 2, MemberPromotionPackageFeature = 2")
        Dim bill As New POSTypeClass.Data_TransactionDetail With {.TransactionID = 5, .ComputerID = 1, .SaleDate = Date.Today}
        ' Taking back a points payment (redeem bill 11 paid 40 points on bill 5) sends its void rows (type 4).
        AddMember(7, "M007")
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 60, NOW())")
        db.Exec("INSERT INTO RedeemPointOrderTransaction (TransactionID, ComputerID, TransactionStatusID, RedeemDate, ShopID, MemberID, TotalRedeemPoint, IsForPayment, PayForTransactionID, PayForComputerID) " &
                "VALUES (11, 1, 9, CURDATE(), 1, 7, 40, 1, 5, 1)")
        AddHistory("H11", 11, 3, 7, -40)
        Assert.True(POSRewardAndRedeemPoint.DeletePaymentByRedeemFromList(db.DbUtil, db.Conn, bill, 11, 1, 1, Date.Today, 1))
        Assert.Equal(40D, CDec(HqValue("SELECT TotalPoint FROM RewardPointHistory WHERE TransactionID = 11 AND PointType = 4 AND MemberID = 7")))
        Assert.Equal(100D, LocalPoint(7))

        ' Taking back a prepaid card payment (card 3 paid 25 on bill 5, pay line 1) sends its void row (type 4).
        db.Exec("INSERT INTO PrepaidCardInfo (CardID, ProductLevelID, CardNo, CurrentAmountMoney) VALUES (3, 1, 'C003', 75)")
        db.Exec("INSERT INTO PrepaidCardHistory (HistoryID, HistoryComputerID, CardID, ProductLevelID, PrepaidType, Amount, PreviousAmount, PrepaidDate, TransactionID, ComputerID, OrderID) " &
                "VALUES ('P1', 1, 3, 1, 2, -25, 100, CURDATE(), 5, 1, 1)")
        Assert.True(POSRewardAndRedeemPoint.Prepaid_DeletePaymentByPrepaidFromList(db.DbUtil, db.Conn, bill, 3, 1, 1, 1, Date.Today, 1))
        Assert.Equal(25D, CDec(HqValue("SELECT Amount FROM PrepaidCardHistory WHERE TransactionID = 5 AND PrepaidType = 4 AND CardID = 3")))

        db.Exec("INSERT INTO MemberPromotionPackage (PackageID) VALUES ('PK1'), ('PK2')")
        db.Exec("INSERT INTO MemberPromotionPackageComponent (PackageID, ComponentID) VALUES ('PK1', 1), ('PK1', 2)")
        db.Exec("INSERT INTO MemberPromotionPackageDetail (PackageID, DetailID) VALUES ('PK1', 1)")
        Dim text As String = Nothing
        Assert.True(POSRewardAndRedeemPoint.MemberPromotionPackage_SendPromotionPackageDataSetViaClsWebService(db.DbUtil, db.Conn, {"PK1"}, text))
        Assert.Equal("", text)
        Assert.Equal("PK1", HqValue("SELECT GROUP_CONCAT(PackageID) FROM MemberPromotionPackage"))
        Assert.Equal(2L, CLng(HqValue("SELECT COUNT(*) FROM MemberPromotionPackageComponent WHERE PackageID = 'PK1'")))
        Assert.Equal(1L, CLng(HqValue("SELECT COUNT(*) FROM MemberPromotionPackageDetail WHERE PackageID = 'PK1'")))
        Assert.Empty(port.Take(0))
    End Sub

    <Fact>
    Public Sub HeadOfficeDownLeavesLocalDataAndAsksTheDataSenderToResend()
        Shop("HasRedeemFeature = 2, MemberPromotionPackageFeature = 2")
        CallWebservice.HQConnectionString = TestDb.Server.Replace("port=3306", "port=1") & ";Connection Timeout=2"
        AddMember(7, "M007")
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 120, NOW())")
        Assert.False(POSRewardAndRedeemPoint.ProcessAfterVoidTrasaction(db.DbUtil, db.Conn))

        ' The void check goes on with the local balance and says so in its note.
        AddHistory("H1", 5, 1, 7, 30)
        Dim note As String = Nothing
        Dim answer As Thread = AnswerMessage()
        Assert.True(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 5, 1, note))
        answer.Join()
        Assert.Equal("Can Not Get Point From HQ. Use Local Point", note)
        Assert.StartsWith("Head office:", messages(0))
        Assert.Equal(120D, LocalPoint(7))

        ' A package that could not be sent is handed to the data sender ("8|0|0").
        db.Exec("INSERT INTO MemberPromotionPackage (PackageID) VALUES ('PK1')")
        Dim text As String = Nothing
        Assert.False(POSRewardAndRedeemPoint.MemberPromotionPackage_SendPromotionPackageDataSetViaClsWebService(db.DbUtil, db.Conn, {"PK1"}, text))
        Assert.StartsWith("SendMemberPromotionPackageDataSetToHQViaClsWebService Failed : Head office:", text)
        Assert.Equal({"8|0|0"}, port.Take(1))
    End Sub

    <Fact>
    Public Sub LogaKeepsTheLinkedMembersPointsThroughEarnUseCheckAndVoid()
        Shop("HasiNetLogaFeature = 1")
        Dim loga As POSLinkToOtherSystem.clsLinkToOtherSystem = clsUtilData.POSLink2OtherSystem
        LinkLoga(7, 100)
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 100, NOW())")

        ' Earn: bill 5 (2 units of product 101) gives 20 points; the history keeps Loga's balance before them and its TID.
        AddEarnRule()
        Assert.Equal(20D, Earn(5, 7, 2, "R5"))
        Assert.Equal(120D, loga.Balances("U7"))
        Dim earnRow As DataRow = db.Table("SELECT PreviousPoint, Reason FROM RewardPointHistory WHERE TransactionID = 5 AND PointType = 1").Rows(0)
        Assert.Equal(100D, CDec(earnRow("PreviousPoint")))
        Assert.Equal(" : Loga TID = T000001", earnRow("Reason"))
        Assert.Equal(120D, LocalPoint(7))

        ' Receipt stamping: the held points payment (redeem bill 11, 40 points) on bill 5 is used at Loga.
        db.Exec("INSERT INTO RedeemPointOrderTransaction (TransactionID, ComputerID, TransactionStatusID, RedeemDate, ShopID, MemberID, TotalRedeemPoint, IsForPayment, PayForTransactionID, PayForComputerID) " &
                "VALUES (11, 1, 9, CURDATE(), 1, 7, 40, 1, 5, 1)")
        AddHistory("H11", 11, 3, 7, -40)
        Dim trans As MySqlTransaction = db.Conn.BeginTransaction()
        POSRewardAndRedeemPoint.SetTransactionReceiptNoForDiscountOrPaymentByRedeem(db.DbUtil, db.Conn, trans, 5, 1, Date.Today, "R5", 1)
        trans.Commit()
        Assert.Equal(80D, loga.Balances("U7"))
        Assert.Equal("R5 : R11", db.Value("SELECT ReceiptNumber FROM RewardPointHistory WHERE HistoryID = 'H11'"))

        ' The void check reads the live Loga balance into the local summary; the void sends give both back.
        Assert.True(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 5, 1))
        Assert.Equal(80D, LocalPoint(7))
        Dim text As String = Nothing
        Assert.True(POSRewardAndRedeemPoint.SendVoidRewardPointToLogaSystem(db.DbUtil, db.Conn, 5, 1, text))
        Assert.Equal(60D, loga.Balances("U7"))
        Assert.True(POSRewardAndRedeemPoint.SendVoidPaymentByRedeemAndDiscountFromRedeemToLogaSystem(db.DbUtil, db.Conn, 5, 1, text))
        Assert.Equal(100D, loga.Balances("U7"))
        Assert.Equal({"SendNewPoint|U7|PC7|20|R5", "Redeem_UsePoint|U7|PC7|40|R5", "RetreiveCurrentRewardPoint|U7|PC7|0|", "VoidRewardPoint|U7|PC7|20|R5", "VoidRedeemPoint|U7|PC7|40|R5"},
                     loga.Sent.Select(Function(line) line.Replace(".0000", "")).ToArray())
    End Sub

    <Fact>
    Public Sub LogaDownRefusesTheVoidAndLeavesTheEarnWithoutItsTid()
        Shop("HasiNetLogaFeature = 1")
        LinkLoga(7, 100)
        db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (7, 50, NOW())")
        clsUtilData.POSLink2OtherSystem.FailWithError = "Loga server is down"
        AddEarnRule()
        Assert.Equal(20D, Earn(5, 7, 2, "R5"))
        Dim earnRow As DataRow = db.Table("SELECT PreviousPoint, Reason FROM RewardPointHistory WHERE TransactionID = 5 AND PointType = 1").Rows(0)
        Assert.Equal(50D, CDec(earnRow("PreviousPoint")))
        Assert.Equal("", earnRow("Reason"))

        Dim answer As Thread = AnswerMessage()
        Assert.False(POSRewardAndRedeemPoint.CheckCanVoidTransaction(db.DbUtil, db.Conn, 5, 1))
        answer.Join()
        Assert.Equal({"Loga server is down"}, messages)
    End Sub

#Region "Helpers"

    ''' <summary>Sets ShopProperty columns of shop 1 and reloads the settings as the host does.</summary>
    Private Sub Shop(ByVal assignments As String)
        db.Exec("UPDATE ShopProperty SET " & assignments & " WHERE ShopID = 1")
        db.LoadSettings()
    End Sub

    Private Sub AddMember(ByVal memberID As Integer, ByVal code As String)
        db.Exec("INSERT INTO Members (MemberID, MemberCode, MemberFirstName, MemberLastName) VALUES (" & memberID & ", '" & code & "', 'Name" & memberID & "', 'Last')")
    End Sub

    ''' <summary>A RewardPointHistory row of bill transID on computer 1, shop 1, dated today.</summary>
    Private Sub AddHistory(ByVal historyID As String, ByVal transID As Integer, ByVal pointType As Integer, ByVal memberID As Integer, ByVal points As Decimal)
        db.Exec("INSERT INTO RewardPointHistory (HistoryID, HistoryComputerID, TransactionID, ComputerID, PointType, ShopID, ReceiptNumber, TotalPoint, PointDate, MemberID, HistoryDateTime) " &
                "VALUES ('" & historyID & "', 1, " & transID & ", 1, " & pointType & ", 1, 'R" & transID & "', " & points & ", CURDATE(), " & memberID & ", NOW())")
    End Sub

    ''' <summary>Links member memberID to Loga uid U&lt;id&gt; / card PC&lt;id&gt; holding points there.</summary>
    Private Sub LinkLoga(ByVal memberID As Integer, ByVal points As Decimal)
        AddMember(memberID, "M" & memberID)
        db.Exec("INSERT INTO iNetLoga_MemberLink (MemberID, Loga_UID, Loga_PCardID) VALUES (" & memberID & ", 'U" & memberID & "', 'PC" & memberID & "')")
        clsUtilData.POSLink2OtherSystem.Balances("U" & memberID) = points
    End Sub

    ''' <summary>Earn rule 1 of shop 1: 10 points per unit of product 101 (amount base).</summary>
    Private Sub AddEarnRule()
        db.Exec("INSERT INTO RewardPointSetting (RewardSettingID, StartPointTime, PointBaseOn, CalculatePrice, PerPoint) VALUES (1, CURDATE() - INTERVAL 1 DAY, 1, 1, 10)")
        db.Exec("INSERT INTO RewardPointProductSetting (RewardSettingID, ProductID) VALUES (1, 101)")
        db.Exec("INSERT INTO RewardPointShopLink (RewardSettingID, ShopID) VALUES (1, 1)")
    End Sub

    ''' <summary>Open bill transID of units of product 101 for memberID, earned as the host does at payment; returns the points.</summary>
    Private Function Earn(ByVal transID As Integer, ByVal memberID As Integer, ByVal units As Integer, ByVal receiptNo As String, Optional ByVal referenceNo As String = "") As Decimal
        db.Exec("INSERT INTO OrderTransactionFront (TransactionID, ComputerID, SaleDate, ShopID, ReferenceNo) VALUES (" & transID & ", 1, CURDATE(), 1, '" & referenceNo & "')")
        db.Exec("INSERT INTO OrderDetailFront (TransactionID, ComputerID, OrderDetailID, ProductID, OrderStatusID, Amount) VALUES (" & transID & ", 1, 1, 101, 1, " & units & ")")
        Dim bill As New POSTypeClass.Data_TransactionDetail With {.TransactionID = transID, .ComputerID = 1, .SaleDate = Date.Today}
        bill.OrderList.Add(New POSTypeClass.Data_OrderDetail With {.iProductID = 101, .fAmount = units})
        Dim previous, points As Decimal
        Dim trans As MySqlTransaction = db.Conn.BeginTransaction()
        Dim earned As Decimal = POSRewardAndRedeemPoint.CalculateAndInsertRewardPoint(db.DbUtil, db.Conn, trans, bill, receiptNo, 1, 100, memberID, 1,
                                                                                       pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(Date.Now), 1, previous, points)
        trans.Commit()
        Return earned
    End Function

    Private Sub HqExec(ByVal sql As String)
        Call New MySqlCommand(sql, hq).ExecuteNonQuery()
    End Sub

    Private Function HqValue(ByVal sql As String) As Object
        Return New MySqlCommand(sql, hq).ExecuteScalar()
    End Function

    Private Function HqPoint(ByVal memberID As Integer) As Decimal
        Return CDec(HqValue("SELECT TotalPoint FROM RewardPointSummary WHERE MemberID = " & memberID))
    End Function

    Private Function LocalPoint(ByVal memberID As Integer) As Decimal
        Return CDec(db.Value("SELECT TotalPoint FROM RewardPointSummary WHERE MemberID = " & memberID))
    End Function

    ''' <summary>Answers the next message box with OK, keeping its text in messages.</summary>
    Private Function AnswerMessage() As Thread
        Return UiDriver.OnForm(Function(f) f.GetType().Name = "MessageForm",
                               Sub(f)
                                   messages.Add(UiDriver.Find(Of Label)(f, "lblMessage").Text)
                                   UiDriver.Click(f, If(f.Controls.Find("btnOK", True).Length > 0, "btnOK", "btnYes"))
                               End Sub)
    End Function

    ''' <summary>Stands for the front program's data sender: keeps each line written to 127.0.0.1:5100.</summary>
    Private Class PortListener
        Implements IDisposable

        Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 5100)
        Private ReadOnly lines As New List(Of String)

        Public Sub New()
            listener.Start()
            Dim th As New Thread(Sub()
                                     Try
                                         While True
                                             Using client As TcpClient = listener.AcceptTcpClient(), reader As New StreamReader(client.GetStream())
                                                 Dim line As String = reader.ReadLine()
                                                 SyncLock lines
                                                     lines.Add(line)
                                                 End SyncLock
                                             End Using
                                         End While
                                     Catch ex As Exception
                                     End Try
                                 End Sub)
            th.IsBackground = True
            th.Start()
        End Sub

        ''' <summary>Waits up to 3 s for count lines (or 300 ms when none are expected), then returns and forgets all lines so far.</summary>
        Public Function Take(ByVal count As Integer) As String()
            Dim deadline As Date = Date.Now.AddMilliseconds(If(count = 0, 300, 3000))
            Do
                SyncLock lines
                    If lines.Count >= count AndAlso (count > 0 OrElse Date.Now >= deadline) OrElse Date.Now >= deadline Then
                        Dim result As String() = lines.ToArray()
                        lines.Clear()
                        Return result
                    End If
                End SyncLock
                Thread.Sleep(50)
            Loop
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            listener.Stop()
        End Sub
    End Class

#End Region

End Class
