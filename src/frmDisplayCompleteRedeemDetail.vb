' Lets staff find completed point-redemption bills within a date range, inspect one, and then
' either void it or reprint its receipt, depending on the mode passed to the constructor. The
' search handler fills the bill list from a database query and keeps the result table. Selecting a
' row reads that table back by the row's list index, loads the bill's order lines into the detail
' list, and builds one redemption record that both the void and reprint actions use. Selection
' must therefore come after a search and before a void or reprint, which is why those buttons are
' enabled only at the end of selection. A void checks the bill's live status, asks for
' confirmation and an authorising staff member, then writes the void, reason, point reversal and
' optional stock document in one serializable database transaction before printing and, when
' configured, reporting to head office.
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports clsAdjustFormAndControl.AdjustForm
Imports MyXPButton
Imports System.Windows.Forms
Imports FrontUtil.clsUtilData
Imports POSMySQL.POSGenSQLCommand
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSTypeClass
Imports POSDBSQLFront
Imports System.Drawing
Imports POSMySQL
Imports POSMySQL.POSControl
Imports POSDBSQLFront.POSManageTransactionHistory
Imports POSDBSQLFront.POSMemberStaff
Imports POSDBSQLFront.POSUtilSQL
Imports POSOPOSPrintUtil.POSOPOSPrintUtil
Imports FrontUtil.POSLanguageFunction
Imports TransferTransAndGenSaleDoc
Imports MySql.Data.MySqlClient
''' <summary>
''' The last search result and the selected bill live in fields, so the selection, void and reprint
''' handlers share them across separate clicks.
''' </summary>
Friend Class frmDisplayCompleteRedeemDetail
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fixed at construction; decides which action picture and button are shown, which search-date
    ''' setting applies and which header text is used.
    ''' </summary>
    Public Enum DisplayCompleteRedeemFor
        ForVoid = 0
        ForReprint = 1
    End Enum
    Private _displayFor As DisplayCompleteRedeemFor
    ''' <summary>
    ''' The staff code and first name from this authorisation are printed on reprinted receipts; a
    ''' void obtains its own fresh authorisation instead.
    ''' </summary>
    Private _displayAuthorize As Data_POSAuthorize

    ''' <summary>
    ''' Base size, scaled to the current screen resolution in the constructor.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 1008
    Private Const FORM_HEIGHT As Integer = 683


    ''' <summary>
    ''' Sub-item positions in lvwBillNumber. Position 0 is the item's own empty text, because
    ''' InsertRedeemDataIntoBillNumberListview adds every value as a sub-item, so the data starts at
    ''' 1.
    ''' </summary>
    Private Const POSITION_RECEIPTNO As Integer = 1
    Private Const POSITION_MEMBERNAME As Integer = 2
    Private Const POSITION_TOTALPOINT As Integer = 3
    Private Const POSITION_TRANSID As Integer = 4
    Private Const POSITION_COMID As Integer = 5
    Private Const POSITION_SHOPID As Integer = 6

    ''' <summary>
    ''' Sub-item positions for lvwShowBillDetail, with the same rule: InsertOrderDetailIntoListview
    ''' leaves position 0 empty.
    ''' </summary>
    Private Const POSITION_PRODUCTNAME As Integer = 1
    Private Const POSITION_AMOUNT As Integer = 2
    Private Const POSITION_POINTPERUNIT As Integer = 3
    Private Const POSITION_TOTALREDEEMPOINT As Integer = 4
    Private Const POSITION_ORDERID As Integer = 5
    Private Const POSITION_ORDERSTATUSID As Integer = 6

    ''' <summary>
    ''' Together with selComID, this identifies the selected bill; set on selection and reset to -1
    ''' after a successful void.
    ''' </summary>
    Private selTransID As Integer
    Public ReadOnly Property SelectTransactionID() As Integer
        Get
            Return selTransID
        End Get
    End Property
    Private selComID As Integer
    Public ReadOnly Property SelectComputerID() As Integer
        Get
            Return selComID
        End Get
    End Property
    ''' <summary>
    ''' Shop ID read back from the selected list row.
    ''' </summary>
    Private selTransShopID As Integer
    Private selReceiptNo As String
    Public ReadOnly Property SelectReceiptNo() As String
        Get
            Return selReceiptNo
        End Get
    End Property
    Private selTotalRedeemPoint As Decimal
    ''' <summary>
    ''' Index of the selected list row, reused as a row index into dtSearchTransaction; this relies
    ''' on the list rows being added in the same order as the table rows.
    ''' </summary>
    Private selReceiptIndex As Integer


    ''' <summary>
    ''' Built on selection and handed to both the void and the print routines. It is replaced with
    ''' an empty object on load and by ClearTransactionControl, so it is never Nothing when a button
    ''' handler reads it.
    ''' </summary>
    Private selRedeemTransaction As RedeemOrderTransaction_Data

    ''' <summary>
    ''' Result of the last search; selection reads the bill's header fields from it by row index.
    ''' </summary>
    Private dtSearchTransaction As DataTable
    ''' <summary>
    ''' Order lines of the selected bill. They are fetched in InsertOrderTransactionDetail and read
    ''' again when the redemption record's lines are built.
    ''' </summary>
    Private dtSelectedBillDetail As DataTable

    ''' <summary>
    ''' Shared context that supplies the database utility, the connection and the receipt printer
    ''' used throughout the form.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Stores the mode and authorisation, scales the form and its controls, sets the language
    ''' texts, then chooses the visible action picture and, in void mode, how the print-void-receipt
    ''' checkbox behaves.
    ''' </summary>
    Public Sub New(ByVal clsGlobal As ClassGlobalVariable, ByVal displayRedeemFor As DisplayCompleteRedeemFor, ByVal displayAuthorize As Data_POSAuthorize)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _displayFor = displayRedeemFor
        _displayAuthorize = displayAuthorize
        clsVariable = clsGlobal

        Dim frmSize As New Size(FORM_WIDTH, FORM_HEIGHT)
        Me.Size = AdjustSizeByScreenResolution(frmSize)

        '------- Adjust Control in Form ------------------------------------
        AdjustControlByScreenResolution(Me)
        AdjustControlByScreenResolution(grbDisplayTransactionDetail)
        AdjustControlByScreenResolution(grbSearchCompleteTransactionDetail)
        AdjustColumnInListviewByScreenResolution(lvwBillNumber)
        AdjustColumnInListviewByScreenResolution(lvwShowBillDetail)
        '-------------------------------------------------------------------
        '--------- Set Property Control in Form ----------------
        SetControlPropertyInForm()
        '-------------------------------------------------------
        Select Case _displayFor
            Case DisplayCompleteRedeemFor.ForReprint
                chkPrintVoidReceipt.Visible = False
                picReprintTransaction.Visible = True
                picVoidTransaction.Visible = False
            Case DisplayCompleteRedeemFor.ForVoid
                ' Option 0 lets staff choose, with printing ticked by default; 1 always prints
                ' without showing the box; 2 never prints. Any other value leaves the checkbox as
                ' designed.
                Select Case POSComputerProperty.Item("PrintVoidBillOption")
                    Case 0
                        chkPrintVoidReceipt.Visible = True
                        chkPrintVoidReceipt.Checked = True
                    Case 1
                        chkPrintVoidReceipt.Visible = False
                        chkPrintVoidReceipt.Checked = True
                    Case 2
                        chkPrintVoidReceipt.Visible = False
                        chkPrintVoidReceipt.Checked = False
                End Select
                picReprintTransaction.Visible = False
                picVoidTransaction.Visible = True
        End Select

    End Sub

#Region "Button Click"


    Private Sub cmdClose_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the bill list from a fresh query on every click, covering the two date pickers and
    ''' the current shop. Any shown bill detail is cleared first, so it can never refer to a row of
    ''' the previous table.
    ''' </summary>
    Private Sub xcmdSearchBill_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearchBill.Click
        Dim i As Integer

        Dim strBillAmount As String
        Dim receiptNo As String
        Dim billMemberName As String
        Dim recepitNoCorrect As String
        Dim recepitFeature2Nations As String = CStr(2)
        dtSearchTransaction = RewardRedeemPointMySQL.SearchListOfRedeemBillByDate( _
        clsVariable.POSDBUtil, clsVariable.POSConn _
        , dtpBillStartDate.Value, dtpBillEndDate.Value _
        , False, POSShopID, recepitFeature2Nations)
        ' Both lists are cleared and void and reprint disabled before the empty-result exit, so an
        ' empty search never leaves an old bill on screen or to act on.
        lvwBillNumber.Items.Clear()
        ClearTransactionControl()
        xcmdSubmitVoidBill.Enabled = False
        xcmdReprintBill.Enabled = False

        If dtSearchTransaction.Rows.Count = 0 Then
            Exit Sub
        End If


        For i = 0 To dtSearchTransaction.Rows.Count - 1
            ' A null document header is treated as an empty header when building the receipt
            ' number.
            If IsDBNull(dtSearchTransaction.Rows(i).Item("DocumentTypeHeader")) Then
                recepitNoCorrect = ""
            Else
                recepitNoCorrect = CStr(dtSearchTransaction.Rows(i).Item("DocumentTypeHeader"))
            End If
            ' GetReceiptHeader combines the header, year, month and receipt ID into the displayed
            ' receipt number. Selection later stores that same text as ReceiptNumber.
            receiptNo = GetReceiptHeader(recepitNoCorrect, 0, _
                CInt(dtSearchTransaction.Rows(i).Item("ReceiptYear")), _
                CInt(dtSearchTransaction.Rows(i).Item("ReceiptMonth")), _
               CStr(dtSearchTransaction.Rows(i).Item("ReceiptID")))
            If Not IsDBNull(dtSearchTransaction.Rows(i).Item("MemberFirstName")) Then
                billMemberName = dtSearchTransaction.Rows(i).Item("MemberFirstName") & " " & _
                    dtSearchTransaction.Rows(i).Item("MemberLastName")
            Else
                billMemberName = ""
            End If

            ' Formatted text is used for display only; selection reads the numeric total again
            ' from the table.
            strBillAmount = Format(dtSearchTransaction.Rows(i).Item("TotalRedeemPoint"), StringFormat_Amount)

            InsertRedeemDataIntoBillNumberListview(receiptNo, billMemberName, strBillAmount, _
                    CInt(dtSearchTransaction.Rows(i).Item("TransactionID")), _
                    CInt(dtSearchTransaction.Rows(i).Item("ComputerID")), _
                    CInt(dtSearchTransaction.Rows(i).Item("ShopID")))

        Next

        ' The empty-result exit above leaves this button as it was, which is harmless because
        ' selection returns at once when no row is selected.
        cmdSelectBill.Enabled = True
    End Sub
    ''' <summary>
    ''' Creates an item with empty text and adds each value as a sub-item, so positions 1 to 6 match
    ''' the POSITION_ constants. IDs are stored as text and converted back on selection.
    ''' </summary>
    Private Sub InsertRedeemDataIntoBillNumberListview(ByVal receiptNo As String, ByVal memberName As String, ByVal totalpoint As String, _
                                          ByVal transID As Integer, ByVal transComID As Integer, ByVal shopID As Integer)
        Dim lvwItems As New ListViewItem
        lvwItems.SubItems.Add(receiptNo)
        lvwItems.SubItems.Add(memberName)
        lvwItems.SubItems.Add(totalpoint)
        lvwItems.SubItems.Add(CStr(transID))
        lvwItems.SubItems.Add(CStr(transComID))
        lvwItems.SubItems.Add(CStr(shopID))
        Me.lvwBillNumber.Items.Add(lvwItems)
    End Sub
    ''' <summary>
    ''' Also runs on double-click. The order matters: InsertOrderTransactionDetail must run before
    ''' the loop below, because it refreshes dtSelectedBillDetail. Without it, the loop would read
    ''' the previous bill's lines, or fail on the first selection.
    ''' </summary>
    Private Sub xcmdSelectBill_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectBill.Click, lvwBillNumber.DoubleClick

        If lvwBillNumber.SelectedIndices.Count = 0 Then Exit Sub
        ' The sub-item text is converted to Integer on assignment.
        selTransID = lvwBillNumber.Items(lvwBillNumber.SelectedIndices(0)).SubItems(POSITION_TRANSID).Text
        selComID = lvwBillNumber.Items(lvwBillNumber.SelectedIndices(0)).SubItems(POSITION_COMID).Text
        selTransShopID = lvwBillNumber.Items(lvwBillNumber.SelectedIndices(0)).SubItems(POSITION_SHOPID).Text
        selReceiptNo = lvwBillNumber.Items(lvwBillNumber.SelectedIndices(0)).SubItems(POSITION_RECEIPTNO).Text
        selReceiptIndex = lvwBillNumber.SelectedIndices(0)
        grbDisplayTransactionDetail.Text = GetLanguageText(53, 26, "รายละเอียดของการแลกแต้มเลขที่") & " " & selReceiptNo

        InsertOrderTransactionDetail(selTransID, selComID)
        selRedeemTransaction = New RedeemOrderTransaction_Data()
        selRedeemTransaction.ShopID = dtSearchTransaction.Rows(selReceiptIndex).Item("ShopID")
        ' For the current shop, the name comes from the local shop property; otherwise it is
        ' looked up in the database by shop ID.
        If POSShopID = selRedeemTransaction.ShopID Then
            selRedeemTransaction.ShopName = POSShopProperty("ProductLevelName")
        Else
            selRedeemTransaction.ShopName = GetShopName(clsVariable.POSDBUtil, clsVariable.POSConn, selRedeemTransaction.ShopID)
        End If
        selRedeemTransaction.MemberID = dtSearchTransaction.Rows(selReceiptIndex).Item("MemberID")
        ' The member code null check decides both code and name; a bill without a member code gets
        ' an empty code and name. The name here is joined with two spaces, unlike the single space
        ' in the list.
        If Not IsDBNull(dtSearchTransaction.Rows(selReceiptIndex).Item("MemberCode")) Then
            selRedeemTransaction.MemberCode = dtSearchTransaction.Rows(selReceiptIndex).Item("MemberCode")
            selRedeemTransaction.MemberName = dtSearchTransaction.Rows(selReceiptIndex).Item("MemberFirstName") & "  " & _
                    dtSearchTransaction.Rows(selReceiptIndex).Item("MemberLastName")
        Else
            selRedeemTransaction.MemberCode = ""
            selRedeemTransaction.MemberName = ""
        End If
        selRedeemTransaction.DocType = dtSearchTransaction.Rows(selReceiptIndex).Item("DocType")
        selRedeemTransaction.ReceiptYear = dtSearchTransaction.Rows(selReceiptIndex).Item("ReceiptYear")
        selRedeemTransaction.ReceiptMonth = dtSearchTransaction.Rows(selReceiptIndex).Item("ReceiptMonth")
        selRedeemTransaction.ReceiptID = dtSearchTransaction.Rows(selReceiptIndex).Item("ReceiptID")
        If IsDBNull(dtSearchTransaction.Rows(selReceiptIndex).Item("DocumentTypeHeader")) Then
            selRedeemTransaction.ReceiptHeader = ""
        Else
            selRedeemTransaction.ReceiptHeader = CStr(dtSearchTransaction.Rows(selReceiptIndex).Item("DocumentTypeHeader"))
        End If
        selRedeemTransaction.ReceiptNumber = selReceiptNo
        selRedeemTransaction.RedeemStaffID = dtSearchTransaction.Rows(selReceiptIndex).Item("RedeemStaffID")
        ' When the redeeming staff is the logged-in staff, the in-memory staff data is used.
        ' Otherwise the staff is looked up, and a missing staff record gives an empty name.
        If selRedeemTransaction.RedeemStaffID = POSStaffData.iStaffID Then
            selRedeemTransaction.RedeemStaffName = POSStaffData.szStaffCode & "  " & POSStaffData.szStaffFirstName
        Else
            Dim dt As DataTable = GetStaffDetail(clsVariable.POSDBUtil, clsVariable.POSConn, selRedeemTransaction.RedeemStaffID)
            If dt.Rows.Count = 0 Then
                selRedeemTransaction.RedeemStaffName = ""
            Else
                selRedeemTransaction.RedeemStaffName = dt.Rows(0).Item("StaffCode") & "  " & dt.Rows(0).Item("StaffFirstName")
            End If
        End If
        selRedeemTransaction.RedeemDate = dtSearchTransaction.Rows(selReceiptIndex).Item("RedeemDate")

        ' The note is assigned only when not null; otherwise the new object's default is kept.
        If Not IsDBNull(dtSearchTransaction.Rows(selReceiptIndex).Item("RedeemNote")) Then
            selRedeemTransaction.RedeemNote = dtSearchTransaction.Rows(selReceiptIndex).Item("RedeemNote")
        End If
        selRedeemTransaction.IsForPayment = dtSearchTransaction.Rows(selReceiptIndex).Item("IsForPayment")
        selRedeemTransaction.PayForTransactionID = dtSearchTransaction.Rows(selReceiptIndex).Item("PayForTransactionID")
        selRedeemTransaction.PayForComputerID = dtSearchTransaction.Rows(selReceiptIndex).Item("PayForComputerID")
        selRedeemTransaction.PaymentAmount = dtSearchTransaction.Rows(selReceiptIndex).Item("PaymentAmount")

        selRedeemTransaction.TransactionID = selTransID
        selRedeemTransaction.ComputerID = selComID
        selRedeemTransaction.TotalRedeemPoint = dtSearchTransaction.Rows(selReceiptIndex).Item("TotalRedeemPoint")
        selRedeemTransaction.AfterRewardPoint = dtSearchTransaction.Rows(selReceiptIndex).Item("AfterRedeemPoint")
        ' Points before the redemption are rebuilt from the stored balance. For example,
        ' AfterRedeemPoint 150 and TotalRedeemPoint 50 give BeforeRewardPoint 200.
        selRedeemTransaction.BeforeRewardPoint = selRedeemTransaction.AfterRewardPoint + selRedeemTransaction.TotalRedeemPoint
        Dim i As Integer
        For i = 0 To dtSelectedBillDetail.Rows.Count - 1
            ' IsCreateVoucherCoupon picks the line kind. 0 is a product line with amount and
            ' points per unit; 1 is a voucher or coupon line with its number, type and expiry; 2
            ' is a payment line with points per payment amount. A line with any other value is
            ' listed on screen but left out of the record.
            Select Case dtSelectedBillDetail.Rows(i).Item("IsCreateVoucherCoupon")
                Case 0
                    selRedeemTransaction.RedeemOrderList.Add(RedeemOrderDetail_Data.NewRedeemProductDetail( _
                        CInt(dtSelectedBillDetail.Rows(i).Item("OrderDetailID")), CInt(dtSelectedBillDetail.Rows(i).Item("RedeemID")), _
                        CInt(dtSelectedBillDetail.Rows(i).Item("ProductID")), CStr(dtSelectedBillDetail.Rows(i).Item("ProductCode")), _
                        CStr(dtSelectedBillDetail.Rows(i).Item("ProductName")), CDec(dtSelectedBillDetail.Rows(i).Item("Amount")), _
                        CDec(dtSelectedBillDetail.Rows(i).Item("PointPerUnit"))))
                Case 1
                    Dim dtToDate As Date
                    If Not IsDBNull(dtSelectedBillDetail.Rows(i).Item("VoucherExpireDate")) Then
                        dtToDate = CDate(dtSelectedBillDetail.Rows(i).Item("VoucherExpireDate"))
                    Else
                        ' With no expiry stored, the line gets the default Date value.
                        dtToDate = Nothing
                    End If

                    selRedeemTransaction.RedeemOrderList.Add(RedeemOrderDetail_Data.NewRedeemVoucherCouponDetail( _
                        CInt(dtSelectedBillDetail.Rows(i).Item("OrderDetailID")), CInt(dtSelectedBillDetail.Rows(i).Item("RedeemID")), _
                        CStr(dtSelectedBillDetail.Rows(i).Item("ProductName")), CInt(dtSelectedBillDetail.Rows(i).Item("VoucherTypeID")), _
                        CStr(dtSelectedBillDetail.Rows(i).Item("CreateVoucherNo")), CInt(dtSelectedBillDetail.Rows(i).Item("TypeID")), _
                        dtToDate, CDec(dtSelectedBillDetail.Rows(i).Item("PointPerUnit"))))
                Case 2
                    selRedeemTransaction.RedeemOrderList.Add(RedeemOrderDetail_Data.NewRedeemPaymentDetail( _
                        CInt(dtSelectedBillDetail.Rows(i).Item("OrderDetailID")), CInt(dtSelectedBillDetail.Rows(i).Item("RedeemID")), _
                        CStr(dtSelectedBillDetail.Rows(i).Item("ProductName")), CInt(dtSelectedBillDetail.Rows(i).Item("VoucherTypeID")), _
                        CDec(dtSelectedBillDetail.Rows(i).Item("Amount")), CDec(dtSelectedBillDetail.Rows(i).Item("PointPerUnit")), _
                        CDec(dtSelectedBillDetail.Rows(i).Item("PointPerPaymentAmount")), CDec(dtSelectedBillDetail.Rows(i).Item("PaymentAmount")), 0, 0))

            End Select

        Next


        ' Both buttons are enabled, but load made only the current mode's button visible.
        xcmdSubmitVoidBill.Enabled = True
        xcmdReprintBill.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the header boxes from the selected search row, fetches the bill's lines in the current
    ''' product-name language, lists them and totals their points. The header comes from the
    ''' selReceiptIndex field, so the caller must set it before calling.
    ''' </summary>
    Private Sub InsertOrderTransactionDetail(ByVal transID As Integer, ByVal comID As Integer)

        Dim transNumber As String
        Dim transAmount As String
        Dim transDiscount As String
        Dim selBillPoint As Decimal
        Dim recCount As Integer
        Dim billMemberName As String

        If Not IsDBNull(dtSearchTransaction.Rows(selReceiptIndex).Item("MemberFirstName")) Then
            billMemberName = dtSearchTransaction.Rows(selReceiptIndex).Item("MemberFirstName") & " " & _
                dtSearchTransaction.Rows(selReceiptIndex).Item("MemberLastName")
        Else
            billMemberName = ""
        End If


        txtCustomerName.Text = billMemberName
        txtRedeemDate.Text = FormatDateTimeForDisplay(CDate(dtSearchTransaction.Rows(selReceiptIndex).Item("RedeemDate")), _
                                                        StringFormat_Date, CurrentCultureString)
        txtReceiptNumber.Text = selReceiptNo

        dtSelectedBillDetail = RewardRedeemPointMySQL.GetRedeemOrderDetail(clsVariable.POSDBUtil, clsVariable.POSConn, _
                                transID, comID, GetCurrentLangIDForProductName)
        lvwShowBillDetail.Items.Clear()

        ' With no lines, the total label is blanked and dtSelectedBillDetail stays an empty table,
        ' so the caller's line loop runs zero times.
        If dtSelectedBillDetail.Rows.Count = 0 Then
            lblBillPoint.Text = ""
            Exit Sub
        End If
        selBillPoint = 0

        For recCount = 0 To dtSelectedBillDetail.Rows.Count - 1
            ' The variable names don't match what they hold here: billMemberName holds the product
            ' name, transNumber the amount, transAmount the points per unit and transDiscount the
            ' total points.
            billMemberName = dtSelectedBillDetail.Rows(recCount).Item("ProductName")
            transNumber = Format(dtSelectedBillDetail.Rows(recCount).Item("Amount"), StringFormat_Amount)
            transAmount = Format(dtSelectedBillDetail.Rows(recCount).Item("PointPerUnit"), StringFormat_Amount)
            transDiscount = Format(dtSelectedBillDetail.Rows(recCount).Item("TotalPoint"), StringFormat_Amount)
            InsertOrderDetailIntoListview(billMemberName, transNumber, transAmount, transDiscount, _
                                            dtSelectedBillDetail.Rows(recCount).Item("OrderDetailID"), Color.Black)
            ' The running sum uses the raw TotalPoint values, not the formatted text. For example,
            ' lines of 30 and 20 points show 50 in the total label.
            selBillPoint = selBillPoint + dtSelectedBillDetail.Rows(recCount).Item("TotalPoint")
        Next
        lblBillPoint.Text = Format(selBillPoint, StringFormat_Amount)

    End Sub
    ''' <summary>
    ''' Uses the same empty-first layout as the bill list; the colour argument sets the whole row's
    ''' text colour.
    ''' </summary>
    Private Sub InsertOrderDetailIntoListview(ByVal productName As String, ByVal amount As String, _
                                            ByVal pointPerUnit As String, ByVal totalPoint As String, _
                                            ByVal orderID As Integer, ByVal foreColor As Color)
        Dim lvwItems As New ListViewItem
        lvwItems.SubItems.Add(productName)
        lvwItems.SubItems.Add(amount)
        lvwItems.SubItems.Add(pointPerUnit)
        lvwItems.SubItems.Add(totalPoint)
        lvwItems.SubItems.Add(CStr(orderID))
        lvwItems.ForeColor = foreColor
        lvwShowBillDetail.Items.Add(lvwItems)
    End Sub
    ''' <summary>
    ''' Returns True when the bill was voided, or was already in a finished state, so the caller
    ''' refreshes the screen. Returns False when staff cancel, lack permission or a step fails,
    ''' which leaves the screen as it is.
    ''' </summary>
    Private Function VoidRedeemTransaction(ByVal redeemTransaction As RedeemOrderTransaction_Data, ByVal isPrintVoidBill As Boolean) As Boolean
        Dim drResult As DialogResult
        Dim clsAuthorize As New Data_POSAuthorize()
        ' Status is read live from the database rather than from the search table, so a bill
        ' changed elsewhere since the search is still caught.
        Dim currentRedeemStatusID As Integer = RewardRedeemPointMySQL.GetCurrentRedeemTransactionStatus(clsVariable.POSDBUtil, clsVariable.POSConn, redeemTransaction.TransactionID, redeemTransaction.ComputerID)
        '-------------- Check Current Status ในบิลนั้นๆ ก่อน -------------------------------
        Select Case currentRedeemStatusID
            ' Statuses 5, 8, 12 and 13 are all refused with the same warning. Returning True makes
            ' the caller clear the selection and search again.
            Case 5, 8, 12, 13
                '---------- Status = 5 :Complete Bill and Void, 8: Complete Bill 
                MessageDialog(GetLanguageText(53, 28, "รายการการแลกแต้มที่เลือกได้ทำการยกเลิกเรียบร้อยแล้ว"), _
                                 GetLanguageText(53, 27, "ไม่อนุญาตให้แก้ใขบิล"), MessageBoxIcon.Warning)
                Return True
            Case Else
                ' When HasRedeemFeature is 2, the member's point summary is refreshed from head
                ' office first. A failure aborts before staff are asked anything.
                If POSShopProperty("HasRedeemFeature") = 2 Then
                    If RewardRedeemModule.UpdateMemberSummaryPointFromHQ(clsVariable.POSDBUtil, clsVariable.POSConn _
                    , redeemTransaction.MemberID) = False Then
                        Return False
                    End If
                End If

                drResult = ConfirmDialog(GetLanguageText(53, 29, "คุณกำลังจะยกเลิกรายการการแลกแต้ม ซึ่งอนุญาตให้แต่ผู้มีสิทธิ์ยกเลิกเท่านั้น") _
                                      , GetLanguageText(53, 30, "ยกเลิกรายการแลกแต้ม"))
                If drResult = DialogResult.No Then
                    Return False
                End If
                '--------------- Check Staff Who Has Right to Manipulate Document ---------------------------
                Dim needRequireNoteForVoidBill As Boolean
                If POSShopProperty("RequiredNoteForVoidTransaction") = 1 Then
                    needRequireNoteForVoidBill = True
                Else
                    needRequireNoteForVoidBill = False
                End If

                ' The -1 staff ID returned here means permission was refused. The returned object
                ' also supplies the reason text, reason IDs and the staff code and name used for
                ' the writes and the receipt.
                clsAuthorize = AuthorizeStaffPermission(clsVariable.POSDBUtil, clsVariable.POSConn, _
                        -1, "Void_Order_Transaction", True, needRequireNoteForVoidBill, 1)
                If clsAuthorize.AuthorizeStaffID = -1 Then
                    MessageDialog(GetLanguageText(53, 31, "ไม่สามารถให้แก้ไขรายการแลกแต้มได้เพราะท่านไม่มีอำนาจในการแก้ไขรายการ"), _
                                     GetLanguageText(53, 27, "ไม่อนุญาตให้แก้ใขบิล"), MessageBoxIcon.Warning)
                    Return False
                End If

                '------------------------- Start Update Void Bill to Redeem Tables --------------------------- 
                Dim updateSaleDataType As CreateSaleStockType
                ' Only bills whose IsForPayment is 0 or 2 are scanned for a product line
                ' (IsCreateVoucherCoupon 0). For other values the flag stays False, so no stock
                ' question is asked.
                Dim isHasProductInRedeemBill As Boolean = False
                Select Case redeemTransaction.IsForPayment
                    Case 0, 2
                        For Each redeemOrder As RedeemOrderDetail_Data In redeemTransaction.RedeemOrderList
                            If redeemOrder.IsCreateVoucherCoupon = 0 Then
                                isHasProductInRedeemBill = True
                                Exit For
                            End If
                        Next
                End Select

                ' drResult is reused here to hold the stock choice. With real-time stock and a
                ' product line, option 0 asks staff, 1 means No and 2 means Yes; any other option
                ' keeps the value from the earlier confirmation. Without real-time stock or a
                ' product line, the choice is Yes.
                If POSShopProperty("IsStockAtRealTime") > 0 And isHasProductInRedeemBill Then
                    Select Case POSShopProperty("VoidBillProduceProductOption")
                        Case 0 'Confirm with Staff each Bill
                            drResult = ConfirmDialog(GetLanguageText(53, 32, "รายการที่ต้องการยกเลิก ต้องการตัดสต๊อกด้วยหรือไม่") _
                                                          , GetLanguageText(53, 30, "ยกเลิกรายการแลกแต้ม"))
                        Case 1 'Not Produce Product
                            drResult = DialogResult.No
                        Case 2 ' Auto Produce Product
                            drResult = DialogResult.Yes
                    End Select
                Else
                    drResult = DialogResult.Yes
                End If
                ' The business date and the server clock are kept apart. The server time,
                ' formatted for MySQL, stamps the void writes and the receipt.
                Dim currentDate As Date = POSCurrentDate
                Dim currentDateTime As Date = GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
                Dim currDateString As String = FormatDateTimeForMySQL(currentDateTime)
                ' No with real-time stock selects CreateWithProduceProduct and prepares the
                ' temporary sale-document data before the transaction starts. Every other case
                ' selects NoCreateSaleStock, so no stock document is written.
                If drResult = DialogResult.No Then
                    If POSShopProperty("IsStockAtRealTime") = 0 Then
                        updateSaleDataType = CreateSaleStockType.NoCreateSaleStock
                    Else
                        updateSaleDataType = CreateSaleStockType.CreateWithProduceProduct
                        '--------------- This Code is to Transfer Transaction DATA to Store Data for Updating Material -------------------------------------
                        POSTransferTransactionAndGenerateSaleDocument.PrepareDataForCreateSaleDocumentForOneRedeemForDocument(clsVariable.POSDBUtil, _
                                clsVariable.POSConn, POSProgramPropertyList, redeemTransaction.TransactionID, redeemTransaction.ComputerID, "RedeemPointOrderTransaction", _
                                "RedeemPointOrderDetail", POSComputerID, currentDate)
                        '-------------------------------------------------------------------------------------------------------------------
                    End If
                Else
                    updateSaleDataType = CreateSaleStockType.NoCreateSaleStock
                End If

                ' The void is sent to the Loga system before any local write. If sending fails,
                ' the error text is shown and nothing in the local database has changed.
                If POSLink2OtherSystem.HasiNetLogaFeature Then
                    Dim errString As String
                    errString = ""
                    If RewardRedeemModule.SendVoidTransactionToLogaSystemProcess(clsVariable.POSDBUtil, clsVariable.POSConn _
                            , redeemTransaction.TransactionID, redeemTransaction.ComputerID, True, False, errString) = False Then
                        MessageDialog(errString, GetLanguageText(53, 27, "ไม่อนุญาตให้แก้ใขบิล"), MessageBoxIcon.Warning)
                        Return False
                    End If
                End If

                '--------------------------------------- Start Void for DB ------------------------------
                Dim myTrans As MySql.Data.MySqlClient.MySqlTransaction
                ' Every write below shares myTrans at serializable isolation, so an exception from
                ' any of them rolls back all of them together.
                myTrans = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)

                Dim newRewardPoint As Decimal
                Dim pointClubTransID As Integer
                Try
                    Dim selRedeemStatusID As Integer
                    ' The stock choice also decides the status written: No writes 8, and
                    ' everything else writes 5.
                    If drResult = DialogResult.No Then

                        selRedeemStatusID = 8 '------- Just only Complete Transaction

                    Else

                        selRedeemStatusID = 5 '-- Complete Transaction and Void Transaction
                    End If

                    '-------------------- Start Void after Yes to Void ------------------------------
                    RewardRedeemPointMySQL.VoidRedeemTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, myTrans, redeemTransaction.TransactionID _
                            , redeemTransaction.ComputerID, selRedeemStatusID, clsAuthorize.AuthorizeStaffID, currDateString, clsAuthorize.ReasonText)
                    '------------------- Insert Reason for Void Bill ----------------------------
                    If clsAuthorize.ReasonID.Length > 0 Then
                        InsertReasonOrderDetail(clsVariable.POSDBUtil, clsVariable.POSConn, myTrans, redeemTransaction.TransactionID _
                                    , redeemTransaction.ComputerID, clsAuthorize.AuthorizeStaffID, clsAuthorize.ReasonID, 32, currentDateTime)
                    End If

                    ' newRewardPoint and pointClubTransID are passed here and read after the
                    ' commit, for the void receipt and the head-office report.
                    RewardRedeemModule.InsertVoidRewardPoint(clsVariable.POSDBUtil, clsVariable.POSConn, myTrans, redeemTransaction.TransactionID _
                                            , redeemTransaction.ComputerID, clsAuthorize.AuthorizeStaffID, POSCurrentDate _
                                            , currDateString, POSComputerID, clsAuthorize.ReasonText, _
                                             1, newRewardPoint, pointClubTransID)

                    ' The stock-material document is created inside the same transaction, so it
                    ' commits or rolls back together with the void.
                    Select Case updateSaleDataType
                        Case CreateSaleStockType.CreateWithProduceProduct, CreateSaleStockType.CreateWithGenerateTransDoc
                            POSTransferTransactionAndGenerateSaleDocument.CreateSaleStockMaterialForDocument(clsVariable.POSDBUtil, clsVariable.POSConn, myTrans, CInt(POSMainProperty("HeadOrBranch")), "", 62, POSStaffData.iStaffID, POSComputerID, True, currDateString)


                    End Select
                    myTrans.Commit()

                Catch ex As Exception
                    ' The error is shown before the rollback, and False tells the caller to keep
                    ' the current selection.
                    MessageDialog(ex.Message, "Error During Void Process", MessageBoxIcon.Error)
                    myTrans.Rollback()
                    Return False
                End Try

                '--------------- Drop Temp Table ---------------------------
                Select Case updateSaleDataType
                    Case CreateSaleStockType.CreateWithProduceProduct, CreateSaleStockType.CreateWithGenerateTransDoc
                        POSTransferTransactionAndGenerateSaleDocument.DropSaleDocumentTempTable(clsVariable.POSDBUtil, clsVariable.POSConn, POSComputerID)
                End Select

                If isPrintVoidBill Then
                    ' The after-points value is replaced with the balance returned by the void, so
                    ' the void receipt shows the restored points. This sets the form's field,
                    ' which is the same object the only shown caller passes in.
                    selRedeemTransaction.AfterRewardPoint = newRewardPoint
                    clsVariable.clsPrintReceipt.PrepareDataForPrintRedeemTransaction(clsVariable, selRedeemTransaction, _
                                                                 clsAuthorize.AuthorizeStaffCode, clsAuthorize.AuthorizeStaffFirstName, clsPrintRedeemReceipt.PrintRedeemReceiptType.VoidRedeemReceipt, currentDateTime)
                    clsVariable.clsPrintReceipt.PrintReceipt()
                End If
                Dim statusID As String
                If POSShopProperty("HasRedeemFeature") = 2 Then
                    Dim debugString As String
                    debugString = ""
                    ' Built as the point-club transaction ID, a comma and the constant 5; for
                    ' example, ID 37 gives "37, 5". The constant is used whether the status
                    ' written was 5 or 8.
                    statusID = CStr(pointClubTransID) & ", " & CStr(5)
                    RewardRedeemModule.SendRewardPointHistoryToHQViaClsWebService(clsVariable.POSDBUtil, clsVariable.POSConn, redeemTransaction.TransactionID _
                                , redeemTransaction.ComputerID, statusID, debugString)

                End If
        End Select
        Return True
    End Function
    ''' <summary>
    ''' On True, clears the detail, resets the title and total, disables void and re-runs the
    ''' search, so the list reflects the new status. On False nothing is reset, so staff can try
    ''' again.
    ''' </summary>
    Private Sub xcmdSubmitVoidBill_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSubmitVoidBill.Click
        If VoidRedeemTransaction(selRedeemTransaction, chkPrintVoidReceipt.Checked) = False Then
            Exit Sub
        End If
        ClearTransactionControl()
        grbDisplayTransactionDetail.Text = GetLanguageText(53, 33, "รายละเอียดของบิลที่เลือก")
        lblBillPoint.Text = ("0.00")
        xcmdSubmitVoidBill.Enabled = False
        ' PerformClick runs the search handler at once, which also clears the detail controls and
        ' disables both action buttons.
        cmdSearchBill.PerformClick()
        selTransID = -1
        selComID = -1

    End Sub


    ''' <summary>
    ''' Clears the header boxes and the detail list and replaces the record with an empty object.
    ''' The total label and group title are left alone, so callers set those themselves.
    ''' </summary>
    Private Sub ClearTransactionControl()
        txtReceiptNumber.Text = ""
        txtCustomerName.Text = ""
        txtRedeemDate.Text = ""
        lvwShowBillDetail.Items.Clear()
        selRedeemTransaction = New RedeemOrderTransaction_Data()
    End Sub
    ''' <summary>
    ''' Prints the selected record with the constructor's authorising staff, stamped with server
    ''' time. Nothing is written to the database here. The button is enabled only after a bill is
    ''' selected.
    ''' </summary>
    Private Sub xcmdReprintBill_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdReprintBill.Click
        Dim currentDateTime As Date = GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)

        clsVariable.clsPrintReceipt.PrepareDataForPrintRedeemTransaction(clsVariable, selRedeemTransaction, _
                                                      _displayAuthorize.AuthorizeStaffCode, _displayAuthorize.AuthorizeStaffFirstName, clsPrintRedeemReceipt.PrintRedeemReceiptType.ReprintRedeemReceipt, currentDateTime)
        clsVariable.clsPrintReceipt.PrintReceipt()
    End Sub
#End Region

#Region "Form Custom Sub"

    ''' <summary>
    ''' Defaults both pickers to the business date and hides both action buttons, then shows only
    ''' the current mode's button, disabled until selection. It also reads that mode's search-time
    ''' setting.
    ''' </summary>
    Private Sub frmDisplayCompleteRedeemDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        selRedeemTransaction = New RedeemOrderTransaction_Data()
        dtpBillStartDate.Value = POSCurrentDate.Date
        dtpBillEndDate.Value = POSCurrentDate.Date
        cmdSelectBill.Enabled = False
        xcmdReprintBill.Visible = False
        xcmdSubmitVoidBill.Visible = False
        Dim allowRangeSearchDate As Integer
        Select Case _displayFor
            Case DisplayCompleteRedeemFor.ForReprint
                xcmdReprintBill.Visible = True
                xcmdReprintBill.Enabled = False
                allowRangeSearchDate = POSShopProperty("ReprintSearchTimeCondition")
            Case DisplayCompleteRedeemFor.ForVoid
                xcmdSubmitVoidBill.Visible = True
                xcmdSubmitVoidBill.Enabled = False
                allowRangeSearchDate = POSShopProperty("VoidSearchTimeCondition")
        End Select
        ' Values 1 and 2 lock the search to the business date: the start picker is disabled and
        ' the end picker and its label are hidden. Any other value leaves the range open.
        Select Case allowRangeSearchDate
            Case 1, 2
                dtpBillStartDate.Value = POSCurrentDate.Date
                dtpBillEndDate.Value = POSCurrentDate.Date
                lblToDate.Visible = False
                dtpBillStartDate.Enabled = False
                dtpBillEndDate.Visible = False
                lblToDate.Visible = False
        End Select

    End Sub
#End Region

#Region "Set Text in Control Within Form"
    ''' <summary>
    ''' Only sets the texts at present; called from the constructor after scaling.
    ''' </summary>
    Private Sub SetControlPropertyInForm()
        SetTextInControl()
    End Sub
    ''' <summary>
    ''' Each text is looked up through GetLanguageText under group 53 with its own item number. The
    ''' blank column headers for the first column of each list are set directly.
    ''' </summary>
    Private Sub SetTextInControl()
        lblFromDate.Text = GetLanguageText(53, 1, "วันที่")
        lblToDate.Text = GetLanguageText(53, 2, "ถึง")

        chdNo.Text = ""
        chdVoidBillNumber.Text = GetLanguageText(53, 3, "เลขที่ใบเสร็จ")
        chdMemberName.Text = GetLanguageText(53, 4, "ชื่อสมาชิก")
        chdTotalPoint.Text = GetLanguageText(53, 5, "จำนวนแต้ม")

        chdVoidStatus.Text = ""
        chdVoidProductName.Text = GetLanguageText(53, 6, "             รายการ")
        chdVoidAmount.Text = GetLanguageText(53, 7, "จำนวน")
        chdVoidPointPerUnit.Text = GetLanguageText(53, 8, "แต้ม/หน่วย")
        chdVoidTotalPoint.Text = GetLanguageText(53, 9, "แต้มรวม ")

        grbDisplayTransactionDetail.Text = GetLanguageText(53, 10, "รายละเอียดของการแลกแต้ม")
        lblReceiptNumber.Text = GetLanguageText(53, 11, "เลขที่ใบเสร็จ :")
        lblCustomerName.Text = GetLanguageText(53, 12, "ชื่อลูกค้า :")
        lblRedeemDate.Text = GetLanguageText(53, 13, "วันที่แลก :")
        lblBillTotalPoint.Text = GetLanguageText(53, 14, "จำนวนแต้มทั้งหมด :")


        chkPrintVoidReceipt.Text = GetLanguageText(53, 15, "พิมพ์ใบเสร็จที่ยกเลิก")
        xcmdReprintBill.Text = GetLanguageText(53, 16, "พิมพ์ใบเสร็จ")
        xcmdSubmitVoidBill.Text = GetLanguageText(53, 17, "ยกเลิกใบเสร็จ")

        grbSearchCompleteTransactionDetail.Text = GetLanguageText(53, 18, "ค้นหาใบเสร็จที่ต้องการ")
        cmdSearchBill.Text = GetLanguageText(53, 19, "แสดงรายการค้นหา")
        cmdSelectBill.Text = GetLanguageText(53, 20, "เลือกใบเสร็จ")

        cmdClose.Text = GetLanguageText(53, 21, "Close")
        ' The mode decides which pair of items sets the header label and the window title.
        Select Case _displayFor
            Case DisplayCompleteRedeemFor.ForReprint
                lblHeader.Text = GetLanguageText(53, 22, "เลือกรายการแลกแต้มเพื่อทำการพิมพ์ซ้ำ")
                Me.Text = GetLanguageText(53, 23, "เลือกรายการแลกแต้มเพื่อทำการพิมพ์ซ้ำ")
            Case DisplayCompleteRedeemFor.ForVoid
                lblHeader.Text = GetLanguageText(53, 24, "เลือกรายการแลกแต้มเพื่อทำการยกเลิก")
                Me.Text = GetLanguageText(53, 25, "เลือกรายการแลกแต้มเพื่อทำการยกเลิก")
        End Select

    End Sub
#End Region


End Class
