Imports System.IO
Imports System.Reflection
Imports POSRedeemPoint

''' <summary>The redeem dialog and its void / reprint dialog, driven as a cashier would.</summary>
Public Class RedeemDialogTests
    Implements IDisposable

    ''' <summary>
    ''' Test database owned by this instance; Dispose releases it, and every Points and Value read
    ''' in the tests goes through it.
    ''' </summary>
    Private ReadOnly db As New TestDb
    ''' <summary>
    ''' Receipt file named after the test database, so slips from different test databases land in
    ''' different files.
    ''' </summary>
    Private ReadOnly receipt As String = Path.Combine(Path.GetTempPath(), TestDb.Name & "-receipt.txt")

    ''' <summary>
    ''' Each test gets its own instance, so this runs before every Fact and gives each one member
    ''' 7007 with 500 points and the same two schemes to redeem from.
    ''' </summary>
    Public Sub New()
        ' Deleting the old receipt means each test reads only the slips it printed, which is why
        ' the void and reprint tests can pick the second slip by splitting on the cut marker.
        File.Delete(receipt)
        ' All printer output goes to the receipt file, and slips are separated by "---- cut ----".
        POSOPOSPrintUtil.OPOSPrinter.OutputFile = receipt
        ' Member 7007 with 500 points; scheme 1 "Gifts" (products Cap and Mug, 100 points each);
        ' scheme 2 "Gift voucher" (voucher type 5, header GV, 150 points, 30 days).
        db.Exec("INSERT INTO Members (MemberID, MemberCode, MemberFirstName, MemberLastName) VALUES (7, '7007', 'Somchai', 'Jaidee');" &
                "INSERT INTO RewardPointSummary (MemberID, TotalPoint) VALUES (7, 500);" &
                "INSERT INTO ProductGroup VALUES (1, 1); INSERT INTO ProductDept VALUES (1, 1);" &
                "INSERT INTO Products (ProductID, ProductDeptID, ProductCode, ProductName) VALUES (11, 1, 'P11', 'Mug'), (12, 1, 'P12', 'Cap');" &
                "INSERT INTO RedeemPointSetting (RedeemID, RedeemTypeID, RedeemName, CouponVoucherTypeID, RedeemFromDate, RedeemPoint) VALUES " &
                "(1, 1, 'Gifts', 0, '2000-01-01', 100), (2, 2, 'Gift voucher', 5, '2000-01-01', 150);" &
                "INSERT INTO RedeemPointShopLink VALUES (1, 1), (2, 1); INSERT INTO RedeemPointProduct VALUES (1, 11), (1, 12);" &
                "INSERT INTO VoucherDetail (VoucherTypeID, TypeID, VoucherTypeName, VoucherHeader, ReuseCoupon, ExpireDateAfterCreate) VALUES (5, 5, 'Voucher 100', 'GV', 1, 30);")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ''' <summary>
    ''' Matches a form by its runtime type name and gives the steps to UiDriver.OnForm. Every caller
    ''' registers an answer before the click that shows that form. Only NextMessage keeps the
    ''' returned thread.
    ''' </summary>
    Private Shared Function Answer(ByVal formName As String, ByVal steps As Action(Of Form)) As Threading.Thread
        Return UiDriver.OnForm(Function(f) f.GetType().Name = formName, steps)
    End Function

    ''' <summary>Answers the next message box with OK and hands back its text.</summary>
    Private Shared Function NextMessage() As Func(Of String)
        ' Filled in by the handler thread and read only after the returned function has joined
        ' that thread, so a caller never sees Nothing from a handler that has not finished.
        Dim said As String = Nothing
        Dim th As Threading.Thread = Answer("MessageForm", Sub(f)
                                                               said = UiDriver.Find(Of Label)(f, "lblMessage").Text
                                                               UiDriver.Click(f, "btnOK")
                                                           End Sub)
        ' Call this only after the action that shows the message. Join waits for the handler, so
        ' the returned text is the label as it was just before OK closed the form.
        Return Function()
                   th.Join()
                   Return said
               End Function
    End Function

    ''' <summary>
    ''' Searches child controls at any depth and takes the first match. A name with no control
    ''' throws instead of returning empty text.
    ''' </summary>
    Private Shared Function Text(ByVal f As Form, ByVal name As String) As String
        Return f.Controls.Find(name, True)(0).Text
    End Function

    ''' <summary>Types the member code and presses Enter in the member code box.</summary>
    Private Shared Sub KeyMember(ByVal f As Form, ByVal code As String)
        ' Focus comes first so the key goes to the box as if typed. The text is then set directly,
        ' and Enter is raised through the protected OnKeyPress by reflection, the same way a
        ' cashier's Enter reaches the lookup.
        Dim box As TextBox = UiDriver.Find(Of TextBox)(f, "txtMemberCode")
        box.Focus()
        box.Text = code
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {New KeyPressEventArgs(ControlChars.Cr)})
    End Sub

    ''' <summary>Clicks the delete button cell of a row of the order table.</summary>
    Private Shared Sub ClickDelete(ByVal f As Form, ByVal row As Integer)
        ' Clicks inside the sixth column of the order table: x is the summed width of columns 0 to
        ' 4 plus 5 pixels, and y is the middle of the row. For example, a header of 20 and rows of
        ' 20 give y = 20 + 1*20 + 10 = 50 for row 1.
        Dim t As XPTable.Models.Table = UiDriver.Find(Of XPTable.Models.Table)(f, "xptDisplayRedeemDetail")
        Dim x As Integer = 0
        For c As Integer = 0 To 4
            x += t.ColumnModel.Columns(c).Width
        Next
        Dim y As Integer = t.ColumnModel.HeaderHeight + row * t.TableModel.RowHeight + t.TableModel.RowHeight \ 2
        ' OnMouseClick is protected, so it is invoked by reflection with a single left click at
        ' the computed point.
        GetType(XPTable.Models.Table).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x + 5, y, 0)})
    End Sub

    ''' <summary>In the void or reprint dialog: lists today's bills and opens the first.</summary>
    Private Shared Sub SelectFirstBill(ByVal f As Form)
        ' Searching has to run first so the list is filled. Items(0) throws if no bill was found,
        ' which makes a missing bill fail the test.
        UiDriver.Click(f, "cmdSearchBill")
        UiDriver.Find(Of ListView)(f, "lvwBillNumber").Items(0).Selected = True
        UiDriver.Click(f, "cmdSelectBill")
    End Sub

    ''' <summary>Opens the redeem dialog as the host does and closes it after the steps (a closed dialog ignores the click).</summary>
    Private Sub RedeemDialog(ByVal steps As Action(Of Form), Optional ByVal memberID As Integer = 0)
        ' The close click comes after the steps so the host call below can return. If the dialog
        ' already closed itself, the click has no effect.
        Answer("frmRedeemPointTransaction", Sub(f)
                                                steps(f)
                                                UiDriver.Click(f, "xcmdClose")
                                            End Sub)
        ' A dialog nobody answers (an unexpected message) is closed after a minute, so the test fails instead of hanging.
        Dim running As Boolean = True, stuck As Boolean = False
        ' Sleeps one minute, then closes every open form once a second until the host returns, and
        ' records that it had to do so. Snapshotting OpenForms with ToArray keeps the loop from
        ' walking a collection that shrinks as forms close. BeginInvoke runs each Close on the UI
        ' thread. A background thread does not keep the test process alive.
        Dim watchdog As New Threading.Thread(Sub()
                                                 Threading.Thread.Sleep(60000)
                                                 While running
                                                     stuck = True
                                                     Try
                                                         For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                                             f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                                         Next
                                                     Catch ex As InvalidOperationException
                                                     End Try
                                                     Threading.Thread.Sleep(1000)
                                                 End While
                                             End Sub) With {.IsBackground = True}
        watchdog.Start()
        ' With the default memberID of 0 the dialog opens with no member, and the steps key one
        ' in. The too-many-points test passes 7 to open it for that member.
        POSRewardAndRedeemPoint.RedeemPoint(db.DbUtil, db.Conn, memberID)
        ' Ends the watchdog loop. Set only after the host call returns, so a dialog closed by the
        ' watchdog still makes stuck true for the assert.
        running = False
        Assert.False(stuck, "a dialog was left unanswered")
    End Sub

    Private Function Points() As Decimal
        ' Reads member 7's balance from the local summary table. The head-office test checks the
        ' head-office copy separately.
        Return CDec(db.Value("SELECT TotalPoint FROM RewardPointSummary WHERE MemberID = 7"))
    End Function

    <Fact>
    Public Sub CashierRedeemsProductsAndTheReceiptIsPrinted()
        ' Captured inside the steps because the form is closed by the time the asserts run.
        Dim shown As String = ""
        RedeemDialog(Sub(f)
                         KeyMember(f, "7007")
                         shown = Text(f, "txtMemberName") & "|" & Text(f, "txtCurrentRewardPoint")
                         ' Scheme 1 lists its products by name, so product button 1 is Cap (12)
                         ' and button 2 is Mug (11). Two Caps and one Mug cost 3 x 100 = 300
                         ' points.
                         UiDriver.Click(f, "cmdRedeemName1")
                         UiDriver.Click(f, "cmdRedeemProduct1")
                         UiDriver.Click(f, "cmdRedeemProduct1")
                         UiDriver.Click(f, "cmdRedeemProduct2")
                         UiDriver.Find(Of TextBox)(f, "txtRedeemNote").Text = "birthday"
                         UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                     End Sub)

        ' The name is first and last joined with two spaces, and the balance is shown with two
        ' decimals.
        Assert.Equal("Somchai  Jaidee|500.00", shown)
        Dim bill As DataRow = db.Table("SELECT * FROM RedeemPointOrderTransaction").Rows(0)
        ' 500 - 300 leaves 200 after the redeem, and the note typed before submitting is stored on
        ' the bill.
        Assert.Equal({7, 2, 300D, 200D, "birthday"}, {bill("MemberID"), bill("TransactionStatusID"), bill("TotalRedeemPoint"), bill("AfterRedeemPoint"), bill("RedeemNote")})
        ' Repeated clicks on one product make a single line with a quantity, not two lines, and
        ' lines keep the order they were first added: Cap x2 = 200, then Mug x1 = 100.
        Assert.Equal("12x2=200;11x1=100", db.Value("SELECT GROUP_CONCAT(ProductID, 'x', FLOOR(Amount), '=', FLOOR(TotalPoint) ORDER BY OrderDetailID SEPARATOR ';') FROM RedeemPointOrderDetail"))
        ' Redeem history is point type 3, with the balance before the redeem and a negative total
        ' equal to the points spent.
        Assert.Equal("3:500:-300", db.Value("SELECT CONCAT(PointType, ':', FLOOR(PreviousPoint), ':', FLOOR(TotalPoint)) FROM RewardPointHistory WHERE MemberID = 7"))
        Assert.Equal(200D, Points())
        Assert.Equal("60:12x2;11x1", db.Value("SELECT CONCAT(s.DocumentTypeID, ':', GROUP_CONCAT(d.ProductID, 'x', FLOOR(d.Amount) ORDER BY d.LineNo SEPARATOR ';')) FROM SaleDocument s JOIN SaleDocumentDetail d ON d.DocumentID = s.DocumentID"))
        Dim printed As String = File.ReadAllText(receipt)
        Assert.Contains("7007", printed)
        Assert.Matches("Cap +2\.00 +200\.00", printed)
        ' Bill number is RD, the year and month, then a five-digit running number. The first
        ' redeem in a fresh database is 00001.
        Assert.Contains("RD" & Date.Today.ToString("yyMM") & "00001", printed)
        Assert.EndsWith("---- cut ----", printed.TrimEnd())
    End Sub

    <Fact>
    Public Sub CashierVoidsARedeemAndThePointsComeBack()
        ' Settings change in the database but take effect only after LoadSettings.
        db.Exec("UPDATE ShopProperty SET IsStockAtRealTime = 1, VoidBillProduceProductOption = 1")
        db.LoadSettings()
        Dim lines As Integer
        RedeemDialog(Sub(f)
                         KeyMember(f, "7007")
                         UiDriver.Click(f, "cmdRedeemProduct1")
                         UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                         ' Registered before the void button is clicked, and the confirm and
                         ' authorise answers are registered inside it before the submit, each
                         ' ahead of the click that shows its form.
                         Answer("frmDisplayCompleteRedeemDetail", Sub(v)
                                                                      SelectFirstBill(v)
                                                                      lines = UiDriver.Find(Of ListView)(v, "lvwShowBillDetail").Items.Count
                                                                      Answer("MessageForm", Sub(m) UiDriver.Click(m, "btnYes"))
                                                                      Answer("AuthorizeForm", Sub(a)
                                                                                                  ' Staff code and password 1. The stored VoidStaffID
                                                                                                  ' of 1 below shows the void is booked to the staff
                                                                                                  ' member who authorised it.
                                                                                                  UiDriver.Find(Of TextBox)(a, "txtStaffCode").Text = "1"
                                                                                                  UiDriver.Find(Of TextBox)(a, "txtPassword").Text = "1"
                                                                                                  UiDriver.Click(a, "btnOK")
                                                                                              End Sub)
                                                                      UiDriver.Click(v, "xcmdSubmitVoidBill")
                                                                      UiDriver.Click(v, "cmdClose")
                                                                  End Sub)
                         UiDriver.Click(f, "xcmdVoidRedeem")
                     End Sub)

        Assert.Equal(1, lines)
        ' One Cap took 500 to 400, and the void returns the 100.
        Assert.Equal(500D, Points())
        Assert.Equal("8:1", db.Value("SELECT CONCAT(TransactionStatusID, ':', VoidStaffID) FROM RedeemPointOrderTransaction"))
        ' Void history is point type 4, with 400 before and +100 returned.
        Assert.Equal("4:400:100", db.Value("SELECT CONCAT(PointType, ':', FLOOR(PreviousPoint), ':', FLOOR(TotalPoint)) FROM RewardPointHistory WHERE PointType = 4"))
        ' With real-time stock and this void option, the void writes a type 62 sale document that
        ' returns the one Cap.
        Assert.Equal("12x1", db.Value("SELECT GROUP_CONCAT(d.ProductID, 'x', FLOOR(d.Amount)) FROM SaleDocument s JOIN SaleDocumentDetail d ON d.DocumentID = s.DocumentID WHERE s.DocumentTypeID = 62"))
        ' Slip 0 is the redeem receipt and slip 1 is the void slip, so these checks run only on
        ' the void slip, which must show 100 returned and 500 left.
        Dim voidSlip As String = File.ReadAllText(receipt).Split({"---- cut ----"}, StringSplitOptions.None)(1)
        Assert.Contains("ยกเลิกการแลกแต้ม", voidSlip)
        Assert.Matches("คืนแต้มสะสมทั้งหมด: +100\.00", voidSlip)
        Assert.Matches("แต้มสะสมคงเหลือ : +500\.00", voidSlip)
    End Sub

    <Fact>
    Public Sub EachVoucherGetsItsOwnNumberAndExpiryAlsoOnTheReprint()
        db.Exec("UPDATE ShopProperty SET DiscountFromRedeemPoint = 0")
        db.LoadSettings()
        Dim footer As String = ""
        RedeemDialog(Sub(f)
                         KeyMember(f, "7007")
                         UiDriver.Click(f, "cmdRedeemName2")
                         ' On a voucher scheme the product button shows the voucher type name
                         ' rather than a product.
                         footer = Text(f, "cmdRedeemProduct1")
                         UiDriver.Click(f, "cmdRedeemProduct1")
                         ' Two vouchers at 150 each cost 300, leaving 200.
                         UiDriver.Click(f, "cmdRedeemProduct1")
                         UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                         Answer("frmDisplayCompleteRedeemDetail", Sub(v)
                                                                      SelectFirstBill(v)
                                                                      UiDriver.Click(v, "xcmdReprintBill")
                                                                      UiDriver.Click(v, "cmdClose")
                                                                  End Sub)
                         UiDriver.Click(f, "xcmdReprintRedeem")
                     End Sub)

        Assert.Equal("Voucher - Voucher 100", footer)
        ' ExpireDateAfterCreate is 30, and the expiry is today + 29, so the day of creation counts
        ' as the first of the 30 days.
        Dim expire As String = Date.Today.AddDays(29).ToString("yyyy-MM-dd")
        ' Each voucher line gets its own number: header GV, then a running number that goes
        ' 001000001, 001000002 across the two lines.
        Assert.Equal("GV001000001 " & expire & ";GV001000002 " & expire, db.Value("SELECT GROUP_CONCAT(CreateVoucherNo, ' ', VoucherExpireDate ORDER BY OrderDetailID SEPARATOR ';') FROM RedeemPointOrderDetail"))
        ' Every voucher created is also logged, in the order it was made.
        Assert.Equal("GV001000001;GV001000002", db.Value("SELECT GROUP_CONCAT(CouponVoucherNo ORDER BY HistoryID SEPARATOR ';') FROM CouponVoucherCreateHistory"))
        Assert.Equal(200D, Points())
        Dim slips() As String = File.ReadAllText(receipt).Split({"---- cut ----"}, StringSplitOptions.None)
        ' The original slip and the reprint both list both voucher numbers and the expiry, printed
        ' here as day/month/year.
        For Each slip As String In {slips(0), slips(1)}
            Assert.Matches("GV001000001[\s\S]*GV001000002", slip)
            Assert.Contains("วันหมดอายุ " & Date.Today.AddDays(29).ToString("dd/MM/yyyy"), slip)
        Next
        Assert.Contains("พิมพ์ซ้ำ", slips(1))
    End Sub

    <Fact>
    Public Sub TooManyPointsKeepSubmitOffUntilALineIsDeleted()
        Dim offAt As String = "", onAt As String = "", openAfter As Boolean = True
        RedeemDialog(Sub(f)
                         ' Six clicks, three on Cap and three on Mug, at 100 each make 600 against
                         ' a balance of 500.
                         For i As Integer = 1 To 3
                             UiDriver.Click(f, "cmdRedeemProduct1")
                             UiDriver.Click(f, "cmdRedeemProduct2")
                         Next
                         ' 500 - 600 shows as -100.00 with submit disabled, so the click on the
                         ' next line must not create a bill.
                         offAt = Text(f, "txtAfterRedeemPoint") & "|" & UiDriver.Find(Of Control)(f, "xcmdSubmitRedeemPoint").Enabled
                         UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                         ' Row 0 is the Cap line holding all three Caps, so one delete removes 300
                         ' and leaves Mug x3 at 300, which brings the after balance to 200.
                         ClickDelete(f, 0)
                         onAt = Text(f, "txtAfterRedeemPoint") & "|" & UiDriver.Find(Of Control)(f, "xcmdSubmitRedeemPoint").Enabled
                         UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                         ' Read before RedeemDialog clicks close, to see whether the dialog closed
                         ' on its own after the redeem.
                         openAfter = f.Visible
                     End Sub, 7)

        Assert.Equal("-100.00|False", offAt)
        Assert.Equal("200.00|True", onAt)
        ' Opened for a given member, the dialog closes after the one redeem.
        Assert.False(openAfter)
        ' Only one bill exists, so the submit made while disabled wrote nothing.
        Assert.Equal(1L, db.Value("SELECT COUNT(*) FROM RedeemPointOrderTransaction"))
        Assert.Equal("11x3", db.Value("SELECT GROUP_CONCAT(ProductID, 'x', FLOOR(Amount)) FROM RedeemPointOrderDetail"))
        Assert.Equal(200D, Points())
    End Sub

    <Fact>
    Public Sub KeypadOrSearchFindsTheMemberAndAMissingMemberIsRefused()
        db.Exec("INSERT INTO Members (MemberID, MemberCode, MemberFirstName, MemberLastName) VALUES (8, '8008', 'Malee', 'Suk');" &
                "INSERT INTO RewardPointSummary (MemberID, TotalPoint) VALUES (8, 50); UPDATE ProgramProperty SET PropertyValue = 1 WHERE PropertyID = 1098")
        db.LoadSettings()
        Dim said As New List(Of String), shown As New List(Of String)
        RedeemDialog(Sub(f)
                         ' Registered before the click, because OK with an empty member code shows
                         ' a message at once.
                         Dim msg As Func(Of String) = NextMessage()
                         UiDriver.Click(f, "cmdKeyPadOk")
                         said.Add(msg())
                         msg = NextMessage()
                         ' An unknown code is refused with a second message, and no member is
                         ' loaded.
                         KeyMember(f, "9999")
                         said.Add(msg())
                         ' Keypad digits build 70079, Back removes the last digit to give 7007,
                         ' and Ok looks it up as Enter does.
                         For Each key As String In {"Seven", "Zero", "Zero", "Seven", "Nine", "Back", "Ok"}
                             UiDriver.Click(f, "cmdKeyPad" & key)
                         Next
                         shown.Add(Text(f, "txtMemberCode") & "|" & Text(f, "txtCurrentRewardPoint") & "|" & UiDriver.Find(Of Control)(f, "xcmdSubmitRedeemPoint").Enabled)
                         ' The search form must be answered before xcmdSearchMember opens it.
                         ' Picking the second member replaces member 7007 in the dialog with
                         ' member 8008 and its 50 points.
                         Answer("FormSearchMember", Sub(s)
                                                        UiDriver.Find(Of TextBox)(s, "txtSearch").Text = "Malee"
                                                        UiDriver.Click(s, "btnSearch")
                                                        UiDriver.Click(s, "btnOK")
                                                    End Sub)
                         UiDriver.Click(f, "xcmdSearchMember")
                         shown.Add(Text(f, "txtMemberCode") & "|" & Text(f, "txtMemberName") & "|" & Text(f, "txtCurrentRewardPoint"))
                     End Sub)

        Assert.Equal({"กรุณาใส่รหัสสมาชิกก่อน", "ไม่พบสมาชิกที่ใช้รหัสนี้ในฐานข้อมูล กรุณาตรวจสอบรหัสใหม่อีกครั้ง"}, said)
        ' Found, and with an empty order there is nothing to submit.
        Assert.Equal({"7007|500.00|False", "8008|Malee  Suk|50.00"}, shown)
    End Sub

    <Fact>
    Public Sub SchemesPageBySixAndProductsByTen()
        ' Six more scheme-1-type schemes at 10 points each make seven with Gifts. The test does
        ' not click scheme 2.
        db.Exec("INSERT INTO RedeemPointSetting (RedeemID, RedeemTypeID, RedeemName, RedeemFromDate, RedeemPoint) VALUES (3, 1, 'S3', '2000-01-01', 10), " &
                "(4, 1, 'S4', '2000-01-01', 10), (5, 1, 'S5', '2000-01-01', 10), (6, 1, 'S6', '2000-01-01', 10), (7, 1, 'S7', '2000-01-01', 10), (8, 1, 'S8', '2000-01-01', 10);" &
                "INSERT INTO RedeemPointShopLink VALUES (3, 1), (4, 1), (5, 1), (6, 1), (7, 1), (8, 1);")
        For i As Integer = 1 To 9
            ' Nine products named Z01 to Z09, with IDs 21 to 29, join the two existing Gifts
            ' products for eleven in all.
            db.Exec("INSERT INTO Products (ProductID, ProductDeptID, ProductCode, ProductName) VALUES (" & (20 + i) & ", 1, 'Z', 'Z0" & i & "'); INSERT INTO RedeemPointProduct VALUES (1, " & (20 + i) & ")")
        Next
        Dim pages As New List(Of String)
        ' Reads the text of buttons prefix1 to prefixN, so empty buttons show up as empty entries
        ' between commas.
        Dim names As Func(Of Form, String, Integer, String) = Function(f, prefix, count) String.Join(",", Enumerable.Range(1, count).Select(Function(n) Text(f, prefix & n)))
        RedeemDialog(Sub(f)
                         KeyMember(f, "7007")
                         pages.Add(names(f, "cmdRedeemName", 6))
                         ' Seven schemes fill a page of six and leave S8 alone on page 2, with its
                         ' other five buttons blank.
                         UiDriver.Click(f, "cmdNextRedeemName")
                         pages.Add(names(f, "cmdRedeemName", 6))
                         ' Going back to page 1 is needed because Gifts is not on page 2.
                         UiDriver.Click(f, "cmdPreviousRedeemName")
                         UiDriver.Click(f, "cmdRedeemName1")
                         pages.Add(names(f, "cmdRedeemProduct", 10))
                         ' Eleven products sorted by name give ten on page 1 and Z09 alone on page
                         ' 2. Clicking button 1 there orders product 29.
                         UiDriver.Click(f, "cmdNextRedeemProduct")
                         pages.Add(names(f, "cmdRedeemProduct", 10))
                         UiDriver.Click(f, "cmdRedeemProduct1")
                         UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                     End Sub)

        Assert.Equal({"Gifts,S3,S4,S5,S6,S7", "S8,,,,,", "Cap,Mug,Z01,Z02,Z03,Z04,Z05,Z06,Z07,Z08", "Z09,,,,,,,,,"}, pages)
        Assert.Equal(29L, CLng(db.Value("SELECT ProductID FROM RedeemPointOrderDetail")))
    End Sub

    <Fact>
    Public Sub VoidIsRefusedWithoutAuthorisationAndForABillVoidedElsewhere()
        Dim refused As Func(Of String) = Nothing, voided As Func(Of String) = Nothing
        RedeemDialog(Sub(f)
                         KeyMember(f, "7007")
                         UiDriver.Click(f, "cmdRedeemProduct1")
                         UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                         Answer("frmDisplayCompleteRedeemDetail", Sub(v)
                                                                      SelectFirstBill(v)
                                                                      Answer("MessageForm", Sub(m) UiDriver.Click(m, "btnYes"))
                                                                      Answer("AuthorizeForm", Sub(a)
                                                                                                  ' Registered while the authorise form is still open,
                                                                                                  ' so the message shown after Cancel is caught.
                                                                                                  refused = NextMessage()
                                                                                                  UiDriver.Click(a, "btnCancel")
                                                                                              End Sub)
                                                                      UiDriver.Click(v, "xcmdSubmitVoidBill")
                                                                      ' Changes the bill's status behind the dialog's
                                                                      ' back. The second submit then reads the new status
                                                                      ' and shows the already-voided message instead of
                                                                      ' voiding again.
                                                                      db.Exec("UPDATE RedeemPointOrderTransaction SET TransactionStatusID = 5")
                                                                      voided = NextMessage()
                                                                      UiDriver.Click(v, "xcmdSubmitVoidBill")
                                                                      UiDriver.Click(v, "cmdClose")
                                                                  End Sub)
                         UiDriver.Click(f, "xcmdVoidRedeem")
                     End Sub)

        Assert.Equal("ไม่สามารถให้แก้ไขรายการแลกแต้มได้เพราะท่านไม่มีอำนาจในการแก้ไขรายการ", refused())
        Assert.Equal("รายการการแลกแต้มที่เลือกได้ทำการยกเลิกเรียบร้อยแล้ว", voided())
        ' Neither attempt wrote a void history row or gave points back: 500 - 100 stays at 400.
        Assert.Equal(0L, db.Value("SELECT COUNT(*) FROM RewardPointHistory WHERE PointType = 4"))
        Assert.Equal(400D, Points())
    End Sub

    <Fact>
    Public Sub HeadOfficeBalanceTooLowForTheOrderIsRefused()
        ' Name of the head-office database, derived from the test database name so parallel test
        ' databases do not share it. It is dropped and rebuilt on every run.
        Dim hqName As String = TestDb.Name.Replace("_test", "") & "_hq"
        db.Exec("DROP DATABASE IF EXISTS " & hqName & "; CREATE DATABASE " & hqName & "; UPDATE ShopProperty SET HasRedeemFeature = 2")
        db.LoadSettings()
        ' A shared static field, so it points every redeem at this database until it is reset
        ' after the dialog.
        ClspRoMiSeForWeb.CallWebservice.HQConnectionString = TestDb.Server & ";database=" & hqName
        Using hq As New MySqlConnection(ClspRoMiSeForWeb.CallWebservice.HQConnectionString)
            hq.Open()
            ' Loads the stub head-office schema with member 7 at 500, the same as the local
            ' balance at the start.
            Call New MySqlScript(hq, File.ReadAllText(Path.Combine(TestDb.RepoRoot(), "stubs", "hq-schema.sql")) & "; INSERT INTO RewardPointSummary (MemberID, TotalPoint) VALUES (7, 500)").Execute()
            Dim said As String = ""
            RedeemDialog(Sub(f)
                             KeyMember(f, "7007")
                             UiDriver.Click(f, "cmdRedeemProduct1")
                             UiDriver.Click(f, "cmdRedeemProduct1")
                             ' Cap x2 and Mug x1 make 300, which fits the 500 shown when the
                             ' member was keyed.
                             UiDriver.Click(f, "cmdRedeemProduct2")
                             ' Meanwhile the member redeems 250 points at another shop.
                             Call New MySqlCommand("UPDATE RewardPointSummary SET TotalPoint = 250", hq).ExecuteNonQuery()
                             Dim msg As Func(Of String) = NextMessage()
                             ' The head office now holds 250, less than 300, so submit is refused
                             ' with a message even though the local balance is still 500.
                             UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                             said = msg()
                             ' Row 1 is the Mug line, so Cap x2 at 200 remains, which fits within
                             ' 250.
                             ClickDelete(f, 1)
                             UiDriver.Click(f, "xcmdSubmitRedeemPoint")
                         End Sub)
            ' Reset so the static does not carry the head-office database into later tests.
            ClspRoMiSeForWeb.CallWebservice.HQConnectionString = ""

            Assert.Equal("จำนวนแต้มสะสมไม่เพียงพอกับการแลก", said)
            Assert.Equal("12x2", db.Value("SELECT GROUP_CONCAT(ProductID, 'x', FLOOR(Amount)) FROM RedeemPointOrderDetail"))
            ' The local balance ends at 50, which is the head-office 250 minus 200, not the local
            ' 500 minus 200.
            Assert.Equal(50D, Points())
            ' Reads the head-office history through its own connection: a redeem of 200 against
            ' 250 before it.
            Assert.Equal("3:250:-200", New POSMySQL.POSControl.CDBUtil().List("SELECT CONCAT(PointType, ':', FLOOR(PreviousPoint), ':', FLOOR(TotalPoint)) FROM RewardPointHistory", hq).Rows(0)(0))
        End Using
    End Sub
End Class
