' Runs the form's point-redemption screen: it pages redeem settings and redeem products onto fixed
' button grids, keeps a grid of chosen order lines, and recalculates the point balance after every
' change. Submitting first re-checks the member's points against the web service when the shop
' setting calls for it, then saves the order. A standalone redemption is saved as one transaction
' and printed. A redemption used as a discount on a sale is split into one saved transaction per
' line, and the resulting vouchers are collected for the caller. currentRedeemTransaction holds
' the order in progress, and its RedeemOrderList must stay in the same order as the grid rows.
Imports POSTypeClass
Imports POSDBSQLFront
Imports FrontUtil
Imports FrontCenterObjectLib
Imports PrintUtilNET
Imports POSAuthorizeAndMessageModule

Imports pRoMiSeUtil

Partial Friend Class frmRedeemPointTransaction
    Inherits System.Windows.Forms.Form

#Region "Initial Language"
    ''' <summary>
    ''' Each caption is looked up by a group and item number, with the text shown here used as the
    ''' fallback. The keypad captions are fixed and never translated, and the footer label starts
    ''' blank.
    ''' </summary>
    Private Sub SetTextInControl()

        lblHeader.Text = POSLanguageFunction.GetLanguageText(45, 1, "แลกสินค้าจากแต้มสะสม")
        grbMemberDetail.Text = POSLanguageFunction.GetLanguageText(45, 2, "ระบุข้อมูลสมาชิก")
        lblMemberCode.Text = POSLanguageFunction.GetLanguageText(45, 3, "รหัสสมาชิก :")
        lblMemberName.Text = POSLanguageFunction.GetLanguageText(45, 4, "ชื่อนามสกุล :")
        lblMemberMobile.Text = POSLanguageFunction.GetLanguageText(45, 5, "เบอร์มือถือ :")
        lblMemberTelephone.Text = POSLanguageFunction.GetLanguageText(45, 6, "โทรศัพท์ :")
        lblMemberExpireDate.Text = POSLanguageFunction.GetLanguageText(45, 7, "วันหมดอายุ :")
        lblCurrentRewardPoint.Text = POSLanguageFunction.GetLanguageText(45, 8, "แต้มสะสม :")
        lblTotalRedeemPoint.Text = POSLanguageFunction.GetLanguageText(45, 9, "จำนวนแต้มที่ใช้แลกทั้งหมด")
        lbAfterRedeemPoint.Text = POSLanguageFunction.GetLanguageText(45, 10, "จำนวนแต้มสะสมคงเหลือ")
        lblRedeemNote.Text = POSLanguageFunction.GetLanguageText(45, 11, "หมายเหตุ :")
        xcmdSearchMember.Text = POSLanguageFunction.GetLanguageText(45, 12, "ค้นหาสมาชิก")
        cmdDisplayPointHistory.Text = POSLanguageFunction.GetLanguageText(45, 13, "ประวัติแต้มสะสม")
        xcmdSubmitRedeemPoint.Text = POSLanguageFunction.GetLanguageText(45, 14, "ตกลงแลกแต้ม")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(45, 15, "Close")

        xcmdReprintRedeem.Text = POSLanguageFunction.GetLanguageText(45, 32, "พิมพ์การแลกแต้มซ้ำ")
        xcmdVoidRedeem.Text = POSLanguageFunction.GetLanguageText(45, 33, "ยกเลิกการแลกแต้ม")

        '------- Initial Language Redeem Order Listview

        txtColRedeemProduct.Text = POSLanguageFunction.GetLanguageText(45, 16, "รายการที่แลก")
        txtColRedeemPointPerUnit.Text = POSLanguageFunction.GetLanguageText(45, 17, "แต้ม/หน่วย")
        txtColRedeemAmount.Text = POSLanguageFunction.GetLanguageText(45, 18, "จำนวน")
        txtColRedeemTotalPoint.Text = POSLanguageFunction.GetLanguageText(45, 19, "รวมทั้งหมด")
        cmdColDeleteRedeem.Text = POSLanguageFunction.GetLanguageText(45, 20, "ลบ")

        lblFooter.Text = ""

        cmdKeyPadOne.Text = "1"
        cmdKeyPadTwo.Text = "2"
        cmdKeyPadThree.Text = "3"
        cmdKeyPadFour.Text = "4"
        cmdKeyPadFive.Text = "5"
        cmdKeyPadSix.Text = "6"
        cmdKeyPadSeven.Text = "7"
        cmdKeyPadEight.Text = "8"
        cmdKeyPadNine.Text = "9"
        cmdKeyPadZero.Text = "0"
        cmdKeyPadClear.Text = "C"
        cmdKeyPadBack.Text = "<<"
        cmdKeyPadOk.Text = "Enter"

        Me.Text = POSLanguageFunction.GetLanguageText(45, 21, " Redeem Point - แลกสินค้าจากแต้มสะสม")


    End Sub
#End Region

#Region "Load Redeem Product"
    ''' <summary>
    ''' Shows up to six redeem settings, starting at row startIndex of dtRedeemSetting. The previous
    ''' and next buttons keep in their Tag the start index of the neighbouring page. For example,
    ''' with 14 rows and startIndex 6, rows 6 to 11 are shown, next gets Tag 12 and previous gets
    ''' Tag 0.
    ''' </summary>
    Private Sub LoadRedeemName(ByVal startIndex As Integer)
        '---- Load Redeem Product Group
        Dim moreRedeemName As Boolean = False

        If startIndex > 0 Then
            cmdPreviousRedeemName.Enabled = True
            ' The page size of six is written out here, so it must match the number of buttons in
            ' pnlRedeemName.
            cmdPreviousRedeemName.Tag = startIndex - 6
        Else
            cmdPreviousRedeemName.Enabled = False
        End If

        Dim btnIndex As Integer = 1
        Dim i As Integer
        Dim cmdRedeemName As MyXPButton.MyXPButton
        cmdRedeemName = cmdRedeemName1
        cmdRedeemName.BackColor = clsBtnColor.clDept

        ' Buttons are reached in tab order through GetNextControl, so the tab order of
        ' pnlRedeemName decides which button shows which row.
        For i = startIndex To dtRedeemSetting.Rows.Count - 1
            ' Reaching a seventh button while rows are still left means another page exists. If
            ' exactly six rows remain, the loop ends normally and btnIndex finishes at 7, so next
            ' stays disabled and no button is blanked.
            If btnIndex > 6 Then
                If i < dtRedeemSetting.Rows.Count Then
                    moreRedeemName = True
                Else
                    moreRedeemName = False
                End If
                Exit For
            Else
                cmdRedeemName.Enabled = True
                cmdRedeemName.BackColor = clsBtnColor.clDept
                cmdRedeemName.Text = CStr(dtRedeemSetting.Rows(i).Item("RedeemName"))
                ' Tag holds the row index in dtRedeemSetting, while the blanked buttons below get
                ' -1.
                cmdRedeemName.Tag = i

                cmdRedeemName = CType(pnlRedeemName.GetNextControl(cmdRedeemName, True), MyXPButton.MyXPButton)
                btnIndex = btnIndex + 1
            End If
        Next

        If moreRedeemName Then
            cmdNextRedeemName.Enabled = True
            cmdNextRedeemName.Tag = i

        Else
            cmdNextRedeemName.Enabled = False

            ' Fills the rest of the page on the last page. With 14 rows at startIndex 12, only two
            ' buttons are filled, so buttons 3 to 6 are cleared and disabled.
            For i = btnIndex To 6
                cmdRedeemName.Text = ""
                cmdRedeemName.Enabled = False
                cmdRedeemName.BackColor = clsBtnColor.clDept
                cmdRedeemName.Tag = -1
                cmdRedeemName = CType(pnlRedeemName.GetNextControl(cmdRedeemName, True), MyXPButton.MyXPButton)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Follows the same paging as LoadRedeemName, but over dtRedeemProduct and with
    ''' NUMBERBUTTON_OF_REDEEMPRODUCTNAME as the page size.
    ''' </summary>
    Private Sub LoadRedeemProductButton(ByVal startIndex As Integer)

        Dim moreProductFlag As Boolean = False


        If startIndex > 0 Then
            cmdPreviousRedeemProduct.Enabled = True
            cmdPreviousRedeemProduct.Tag = startIndex - NUMBERBUTTON_OF_REDEEMPRODUCTNAME
        Else
            cmdPreviousRedeemProduct.Enabled = False
        End If

        '---- Load Redeem Group Button
        Dim btnIndex As Integer = 1
        Dim i As Integer
        Dim cmdRedeemButtonGroup As MyXPButton.MyXPButton
        cmdRedeemButtonGroup = cmdRedeemProduct1

        For i = startIndex To dtRedeemProduct.Rows.Count - 1
            If btnIndex > NUMBERBUTTON_OF_REDEEMPRODUCTNAME Then
                If i < dtRedeemProduct.Rows.Count Then
                    moreProductFlag = True
                Else
                    moreProductFlag = False
                End If
                Exit For
            Else
                cmdRedeemButtonGroup.Enabled = True
                cmdRedeemButtonGroup.Tag = i
                cmdRedeemButtonGroup.Text = CStr(dtRedeemProduct.Rows(i).Item("ProductName"))
                ' A product flagged out of stock still takes its slot and shows its name, but it
                ' is disabled and drawn in the normal colour instead of the item colour.
                If dtRedeemProduct.Rows(i)("IsOutOfStock") = 1 Then
                    cmdRedeemButtonGroup.BackColor = clsBtnColor.clNormal
                    cmdRedeemButtonGroup.Enabled = False
                Else
                    cmdRedeemButtonGroup.BackColor = clsBtnColor.clItem
                    cmdRedeemButtonGroup.Enabled = True
                End If
                cmdRedeemButtonGroup = CType(pnlRedeemProduct.GetNextControl(cmdRedeemButtonGroup, True), MyXPButton.MyXPButton)
                btnIndex = btnIndex + 1
            End If
        Next

        If moreProductFlag Then
            cmdNextRedeemProduct.Enabled = True
            cmdNextRedeemProduct.Tag = i
        Else
            cmdNextRedeemProduct.Enabled = False

            For i = btnIndex To NUMBERBUTTON_OF_REDEEMPRODUCTNAME
                cmdRedeemButtonGroup.Text = ""
                ' Unlike the redeem-name grid, the product buttons also lose their image when they
                ' are blanked.
                cmdRedeemButtonGroup.Image = Nothing
                cmdRedeemButtonGroup.Enabled = False
                cmdRedeemButtonGroup.BackColor = clsBtnColor.clItem
                cmdRedeemButtonGroup.Tag = -1
                cmdRedeemButtonGroup = CType(pnlRedeemProduct.GetNextControl(cmdRedeemButtonGroup, True), MyXPButton.MyXPButton)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Replaces the product grid with a single button for a coupon or voucher. Paging is switched
    ''' off, and all ten buttons are first cleared to Tag -1.
    ''' </summary>
    Private Sub LoadRedeemButtonForCouponVoucher(ByVal couponVoucherName As String)

        cmdPreviousRedeemProduct.Enabled = False
        cmdNextRedeemProduct.Enabled = False

        '---- Load Redeem Group Button
        Dim cmdRedeemButtonGroup As MyXPButton.MyXPButton
        cmdRedeemButtonGroup = cmdRedeemProduct1

        For i As Integer = 0 To 9
            cmdRedeemButtonGroup.Text = ""
            cmdRedeemButtonGroup.Image = Nothing
            cmdRedeemButtonGroup.Enabled = False
            cmdRedeemButtonGroup.BackColor = clsBtnColor.clItem
            cmdRedeemButtonGroup.Tag = -1
            cmdRedeemButtonGroup = CType(pnlRedeemProduct.GetNextControl(cmdRedeemButtonGroup, True), MyXPButton.MyXPButton)
        Next

        ' An empty name leaves every button disabled. Otherwise only the first button is enabled
        ' and focused, and its Tag stays -1 because no product row stands behind it.
        If couponVoucherName <> "" Then
            cmdRedeemProduct1.Text = couponVoucherName
            cmdRedeemProduct1.Enabled = True
            cmdRedeemProduct1.Select()
        End If


    End Sub

#End Region

#Region "Handle List View - Redeem Order List"
    ''' <summary>
    ''' Adds one order line to the grid. The cells are an empty first cell, then product, points per
    ''' unit, amount and total, then the delete label at column index 5, which the cell-button
    ''' handler checks for. Rows must be added in the same order as RedeemOrderList because deletion
    ''' removes the same index from both.
    ''' </summary>
    Private Sub InsertRedeemDetailIntoTableListview(ByVal redeemProduct As String, ByVal redeemPointPerUnit As String, ByVal redeemAmount As String, ByVal redeemTotalPoint As String)

        Dim iRow As New XPTable.Models.Row()
        xptDisplayRedeemDetail.TableModel.Rows.Add(iRow)

        iRow.Cells.Add(New XPTable.Models.Cell(""))
        iRow.Cells.Add(New XPTable.Models.Cell(redeemProduct))
        iRow.Cells.Add(New XPTable.Models.Cell(redeemPointPerUnit))
        iRow.Cells.Add(New XPTable.Models.Cell(redeemAmount))
        iRow.Cells.Add(New XPTable.Models.Cell(redeemTotalPoint))
        iRow.Cells.Add(New XPTable.Models.Cell(POSLanguageFunction.GetLanguageText(45, 22, "ลบ")))

    End Sub

#End Region

#Region "Clear and Create New Redeem Point Order Transaction"
    ''' <summary>
    ''' Starts a fresh order object and clears both the member and the order controls.
    ''' </summary>
    Private Sub NewRedeemOrderTransaction()
        currentRedeemTransaction = New RedeemOrderTransaction_Data

        ClearRedeemMemberDetailControl()
        ClearRedeemOrderControl()

        ' In discount mode, the new order is tied to the sale in _transDetail through
        ' PayForTransactionID and PayForComputerID.
        If _forDiscountAppliedToTransaction Then
            currentRedeemTransaction.PayForTransactionID = _transDetail.TransactionID
            currentRedeemTransaction.PayForComputerID = _transDetail.ComputerID
        End If
    End Sub

    Private Sub ClearRedeemMemberDetailControl()
        txtMemberCode.Text = ""
        txtMemberName.Text = ""
        txtMemberMobile.Text = ""
        txtMemberTelePhone.Text = ""
        txtMemberExpireDate.Text = ""
        txtCurrentRewardPoint.Text = ""
        txtAfterRedeemPoint.Text = ""
        txtTotalRedeemPoint.Text = ""

        ' Both button panels are disabled while no member is shown, so products cannot be picked
        ' without one.
        pnlRedeemName.Enabled = False
        pnlRedeemProduct.Enabled = False

    End Sub

    ''' <summary>
    ''' Clears only the grid and the note. The order list itself is cleared by the new transaction
    ''' object made in NewRedeemOrderTransaction.
    ''' </summary>
    Private Sub ClearRedeemOrderControl()

        xptDisplayRedeemDetail.TableModel.Rows.Clear()
        txtRedeemNote.Text = ""

    End Sub
#End Region

    ''' <summary>
    ''' Returns False after showing a message when the order is empty, when the point check against
    ''' the web service fails, or when the refreshed balance cannot cover the order.
    ''' </summary>
    Private Function CheckValidRedeemTransaction() As Boolean

        If currentRedeemTransaction.RedeemOrderList.Count = 0 Then
            POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(45, 24, "คุณยังไม่ได้ใส่รายการที่ต้องการแลกแต้มเลย โปรแกรมไม่อนุญาตให้บันทึกข้อมูลการแลกแต้มได้"), POSLanguageFunction.GetLanguageText(45, 23, "Invalid Data"), MessageBoxIcon.Exclamation)
            Return False
        End If

        ' The web-service check runs only for this feature value and only when the iNetLoga link
        ' is off. Otherwise the locally loaded balance is trusted as is.
        If clsUtilData.POSShopProperty("HasRedeemFeature") = 2 And
            Not clsUtilData.POSLink2OtherSystem.HasiNetLogaFeature Then

            Dim summayPointData As New ClspRoMiSeForWeb.WSV6.SummaryPoint_Data
            Dim messageResult As String = ""
            If Not ClspRoMiSeForWeb.CallWebservice.SummaryPoint(currentRedeemTransaction.MemberID, summayPointData, messageResult) Then
                POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(messageResult, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                Return False
            End If

            ' When the web total differs from the balance loaded earlier, the local point summary
            ' is rewritten inside a database transaction before the form's numbers are changed.
            If currentRedeemTransaction.BeforeRewardPoint <> summayPointData.TotalPoint Then
                Dim conn As MySql.Data.MySqlClient.MySqlTransaction
                conn = clsVariable.POSConn.BeginTransaction()
                Try
                    RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(clsVariable.POSDBUtil, clsVariable.POSConn, conn,
                                                                        summayPointData.TotalPoint, summayPointData.MemberID, pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(summayPointData.UpdatePoint), True)

                    conn.Commit()
                Catch ex As Exception
                    ' On failure the summary write is rolled back and the exception text is shown,
                    ' so the form keeps its old balance.
                    conn.Rollback()
                    POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(ex.ToString(), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Error)
                    Return False
                End Try

                currentRedeemTransaction.BeforeRewardPoint = summayPointData.TotalPoint
                txtCurrentRewardPoint.Text = Format(currentRedeemTransaction.BeforeRewardPoint, clsUtilData.StringFormat_Amount)

                ' Recalculating against the fresh balance can make the order too expensive. For
                ' example, if the local balance was 500, the web total is 300 and the order costs
                ' 400, the remaining balance is -100 and the order is rejected.
                CalculateTotalRedeemPoint()

                If currentRedeemTransaction.AfterRewardPoint < 0 Then
                    POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(45, 26, "จำนวนแต้มสะสมไม่เพียงพอกับการแลก"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If
        End If

        ' The remaining-balance box is forced to "0" when it holds no number, for example after it
        ' was cleared and no recalculation has run since.
        If Not IsNumeric(txtAfterRedeemPoint.Text) Then
            txtAfterRedeemPoint.Text = "0"
        End If

        Return True

    End Function

    ''' <summary>
    ''' Splits the current order into one transaction per order line, carrying a running balance
    ''' across them. With a balance of 1000 and lines of 2×100 and 1×300, the first split goes from
    ''' 1000 to 800 and the second from 800 to 500.
    ''' </summary>
    Private Function ConvertCurrentRedeemToListOfRedeemTransactionForDiscountFromRedeem() As List(Of RedeemOrderTransaction_Data)

        Dim beforePoint As Decimal = currentRedeemTransaction.BeforeRewardPoint

        Dim listOfRedeemTrans As New List(Of RedeemOrderTransaction_Data)

        For Each codOrderDetail As RedeemOrderDetail_Data In currentRedeemTransaction.RedeemOrderList
            Dim rdmTrans As New RedeemOrderTransaction_Data
            rdmTrans.TransactionID = currentRedeemTransaction.TransactionID
            rdmTrans.ComputerID = currentRedeemTransaction.ComputerID
            rdmTrans.PayForTransactionID = currentRedeemTransaction.PayForTransactionID
            rdmTrans.PayForComputerID = currentRedeemTransaction.PayForComputerID
            rdmTrans.MemberID = currentRedeemTransaction.MemberID
            rdmTrans.MemberCode = currentRedeemTransaction.MemberCode
            rdmTrans.MemberName = currentRedeemTransaction.MemberName
            rdmTrans.RedeemStaffID = currentRedeemTransaction.RedeemStaffID
            rdmTrans.RedeemStaffName = currentRedeemTransaction.RedeemStaffName

            ' Each split carries no payment amount and copies the transaction, member and staff
            ' fields from the current order.
            rdmTrans.PaymentAmount = 0

            rdmTrans.BeforeRewardPoint = beforePoint
            Dim totalPoint As Decimal = codOrderDetail.Amount * codOrderDetail.PointPerUnit
            rdmTrans.TotalRedeemPoint = totalPoint
            beforePoint -= totalPoint
            rdmTrans.AfterRewardPoint = beforePoint

            Dim rdmOrder As RedeemOrderDetail_Data = RedeemOrderDetail_Data.CopyRedeemDetail(codOrderDetail)
            ' Each split holds a single copied line, so its order ID is always 1.
            rdmOrder.OrderID = 1

            rdmTrans.RedeemOrderList.Add(rdmOrder)
            listOfRedeemTrans.Add(rdmTrans)
        Next

        Return listOfRedeemTrans

    End Function

    Private Sub xcmdSubmitRedeemPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSubmitRedeemPoint.Click

        ' Validation can change the balance and the remaining-balance text before anything is
        ' saved.
        If Not CheckValidRedeemTransaction() Then
            Exit Sub
        End If

        Dim messageError As String = ""

        Dim statusID As Integer

        Dim dtmAddTransaction As Date

        ' Discount mode saves the split lines with status 2 and returns their vouchers to the
        ' caller through _redeemCouponVoucherList. Standalone mode saves the whole order with
        ' status 0 and prints a receipt.
        If _forDiscountAppliedToTransaction Then
            statusID = 2
            Dim listOfRedeemTrans As List(Of RedeemOrderTransaction_Data) = ConvertCurrentRedeemToListOfRedeemTransactionForDiscountFromRedeem()

            ' Each line is saved in its own transaction, and its vouchers go on the list once it is
            ' saved. When a later line fails, the lines saved before it are handed back and the
            ' dialog closes, so a second submit cannot save them again.
            _redeemCouponVoucherList.Clear()
            For Each aRD As RedeemOrderTransaction_Data In listOfRedeemTrans
                If Not RewardRedeemModule.AddRedeemTransactionToDB(clsVariable, aRD, Trim(txtRedeemNote.Text), statusID, True, dtmAddTransaction, messageError) Then

                    POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(messageError, "Error", MessageBoxIcon.Exclamation)
                    ' When the very first line fails, nothing has been saved and the dialog stays
                    ' open. After a later failure, the loop stops and the dialog closes with the
                    ' vouchers saved so far.
                    If _redeemCouponVoucherList.Count = 0 Then Exit Sub
                    Exit For

                End If
                ' One voucher entry is added for each line of a saved split, built from that
                ' line's voucher type, voucher number, type and expiry date.
                For Each rdOrderDetal As RedeemOrderDetail_Data In aRD.RedeemOrderList
                    _redeemCouponVoucherList.Add(POSTypeClass.NextReceiptCouponVoucher_Data.NewNextReceiptCouponVoucher(rdOrderDetal.VoucherTypeID, rdOrderDetal.CreateVoucherNo, rdOrderDetal.TypeID, rdOrderDetal.VoucherExpireDate))
                Next
            Next

            ' The member is passed back to the caller through _defaultMemberID before the dialog
            ' closes.
            _defaultMemberID = currentRedeemTransaction.MemberID
            Me.Close()
            Exit Sub

        Else
            statusID = 0
            If Not RewardRedeemModule.AddRedeemTransactionToDB(clsVariable, currentRedeemTransaction, Trim(txtRedeemNote.Text), statusID, True, dtmAddTransaction, messageError) Then
                POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(messageError, "Error", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The date given to the save call is passed on to the receipt, together with the
            ' logged-in staff code and first name.
            clsVariable.clsPrintReceipt.PrepareDataForPrintRedeemTransaction(clsVariable, currentRedeemTransaction, clsUtilData.POSStaffData.szStaffCode, clsUtilData.POSStaffData.szStaffFirstName, clsPrintRedeemReceipt.PrintRedeemReceiptType.PrintRedeemReceipt, dtmAddTransaction)
            clsVariable.clsPrintReceipt.PrintReceipt()

            ' With no preset member, the form resets for the next redemption. When it was opened
            ' for a given member, it closes after one save.
            If _defaultMemberID = 0 Then
                NewRedeemOrderTransaction()
            Else
                Me.Close()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Recomputes the total as the sum of points per unit times amount over all lines, then the
    ''' balance as points before minus total. For example, 3×50 plus 1×100 gives 250, and with 300
    ''' points before, 50 remain and submit is enabled.
    ''' </summary>
    Private Sub CalculateTotalRedeemPoint()

        currentRedeemTransaction.TotalRedeemPoint = 0

        For Each redeemOrder As RedeemOrderDetail_Data In currentRedeemTransaction.RedeemOrderList
            currentRedeemTransaction.TotalRedeemPoint += (redeemOrder.PointPerUnit * redeemOrder.Amount)
        Next

        currentRedeemTransaction.AfterRewardPoint = currentRedeemTransaction.BeforeRewardPoint - currentRedeemTransaction.TotalRedeemPoint

        txtTotalRedeemPoint.Text = Format(currentRedeemTransaction.TotalRedeemPoint, clsUtilData.StringFormat_Amount)
        txtAfterRedeemPoint.Text = Format(currentRedeemTransaction.AfterRewardPoint, clsUtilData.StringFormat_Amount)

        If currentRedeemTransaction.AfterRewardPoint >= 0 Then
            xcmdSubmitRedeemPoint.Enabled = True
        Else
            xcmdSubmitRedeemPoint.Enabled = False
        End If

        ' An empty order disables submit even when the balance is not negative.
        If currentRedeemTransaction.RedeemOrderList.Count = 0 Then
            xcmdSubmitRedeemPoint.Enabled = False
        End If

    End Sub

    Private Sub xcmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        ' The voucher list is emptied so a cancelled dialog hands no vouchers back to the caller.
        _redeemCouponVoucherList.Clear()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reprint and void are hidden in discount mode, so they are offered only for standalone
    ''' redemptions.
    ''' </summary>
    Private Sub InitialRedeemPointForm()
        xcmdReprintRedeem.Visible = Not _forDiscountAppliedToTransaction
        xcmdVoidRedeem.Visible = Not _forDiscountAppliedToTransaction
    End Sub

    Private Sub frmRedeemPointTransaction_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitialRedeemPointForm()

        '-- Disable redeem order button
        Dim cmdRedeemButtonGroup As MyXPButton.MyXPButton
        cmdRedeemButtonGroup = cmdRedeemProduct1

        ' Blanks the ten product buttons, because no product list is shown until a redeem setting
        ' is picked.
        For i As Integer = 0 To 9
            cmdRedeemButtonGroup.Text = ""
            cmdRedeemButtonGroup.Enabled = False
            cmdRedeemButtonGroup.BackColor = clsBtnColor.clItem
            cmdRedeemButtonGroup.Tag = -1
            cmdRedeemButtonGroup = CType(pnlRedeemProduct.GetNextControl(cmdRedeemButtonGroup, True), MyXPButton.MyXPButton)
        Next

        cmdNextRedeemProduct.Enabled = False
        cmdPreviousRedeemProduct.Enabled = False

        ' Chooses the redeem-setting query from two flags: the shop's discount-from-redeem setting
        ' and whether the form serves a sale discount. Discount mode without the shop setting gets
        ' an empty table, so no settings are offered. The other three cases pass different flag
        ' pairs to GetRedeemPointSetting.
        If Not clsUtilData.POSDiscountFromRedeemPoint And _forDiscountAppliedToTransaction Then
            dtRedeemSetting = New DataTable
        ElseIf Not clsUtilData.POSDiscountFromRedeemPoint And Not _forDiscountAppliedToTransaction Then
            dtRedeemSetting = RewardRedeemPointMySQL.GetRedeemPointSetting(clsVariable.POSDBUtil, clsVariable.POSConn, pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(clsUtilData.POSCurrentDate), clsUtilData.POSShopID, clsUtilData.POSComputerID, True, True)
        ElseIf clsUtilData.POSDiscountFromRedeemPoint And _forDiscountAppliedToTransaction Then
            dtRedeemSetting = RewardRedeemPointMySQL.GetRedeemPointSetting(clsVariable.POSDBUtil, clsVariable.POSConn, pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(clsUtilData.POSCurrentDate), clsUtilData.POSShopID, clsUtilData.POSComputerID, True, False)
        Else
            dtRedeemSetting = RewardRedeemPointMySQL.GetRedeemPointSetting(clsVariable.POSDBUtil, clsVariable.POSConn, pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(clsUtilData.POSCurrentDate), clsUtilData.POSShopID, clsUtilData.POSComputerID, False, True)
        End If

        LoadRedeemName(0)
        ' A single available setting is picked at once by clicking its button, which
        ' LoadRedeemName has just filled with row 0.
        If dtRedeemSetting.Rows.Count = 1 Then 'ถ้ามี redeem Name ให้แลกตัวเดียว ให้เลือกตัวนั้น
            cmdRedeemName1.PerformClick()
        End If

        ' This runs after the settings are loaded and any auto-click is done, so it disables the
        ' button panels and clears the grid last.
        NewRedeemOrderTransaction()

        txtTarget = txtMemberCode
        ' The on-screen keypad is shown only when the member-input lock setting is NoPwd.
        If clsUtilData.POSLockInputMember <> LockMemberField.NoPwd Then
            pnlKeyPad.Visible = False
        Else
            pnlKeyPad.Visible = True
        End If
        txtMemberCode.Select()

        bolZeroLenText = True

        ' A preset member is loaded straight away and then locked. Search is hidden, the code box
        ' is read-only and the keypad is disabled. When no row is found, the form stays as it is
        ' for manual entry.
        If _defaultMemberID <> 0 Then
            Dim dtMemberDetail As DataTable = POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, _defaultMemberID)

            If dtMemberDetail.Rows.Count <> 0 Then

                txtMemberName.Text = dtMemberDetail.Rows(0)("MemberFirstName") & " " & dtMemberDetail.Rows(0)("MemberLastName")
                txtMemberCode.Text = dtMemberDetail.Rows(0)("MemberCode")
                InsertMemberDetail(dtMemberDetail)
                xcmdSearchMember.Visible = False
                txtMemberCode.ReadOnly = True
                pnlKeyPad.Enabled = False

            End If

        End If

    End Sub

    Private Sub xptDisplayRedeemDetail_CellButtonClicked(ByVal sender As System.Object, ByVal e As XPTable.Events.CellButtonEventArgs) Handles xptDisplayRedeemDetail.CellButtonClicked

        ' Column 5 is the delete-label cell added last in InsertRedeemDetailIntoTableListview, and
        ' clicks on any other cell are ignored.
        Select Case e.Column
            Case 5
                '-- delete
                DeleteRedeemOrder(e.Cell.Row.Index)

            Case Else

        End Select

    End Sub


    ''' <summary>
    ''' Removes the same index from the order list and from the grid, which only works while the two
    ''' stay in step. The totals and the submit button are then recalculated.
    ''' </summary>
    Private Sub DeleteRedeemOrder(ByVal selIndex As Integer)
        currentRedeemTransaction.RedeemOrderList.RemoveAt(selIndex)

        xptDisplayRedeemDetail.TableModel.Rows.RemoveAt(selIndex)

        CalculateTotalRedeemPoint()
    End Sub

End Class
