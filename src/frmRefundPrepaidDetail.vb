' Refunds money from a prepaid card against one of that card's earlier top-up receipts. The
' operator types or swipes a card number and presses Enter, which looks up the card and fills the
' member details and a list of refundable top-up receipts. Picking a receipt fills the refund
' section, and the refund amount is capped by what is left of that top-up and by the card balance.
' The Refund button writes the refund inside one serializable database transaction, prints a
' receipt, then updates the cached card and receipt data. _prepaidCardInfo, dtTopupPrepaidDetail
' and selReceiptIndex carry state between these steps, and a selReceiptIndex of -1 means no
' receipt is chosen.
Imports FrontUtil
Imports POSAuthorizeAndMessageModule

Partial Friend Class frmRefundPrepaidDetail

    ''' <summary>
    ''' Supplies the database utility, the connection and the receipt printer that every lookup,
    ''' write and print in the form goes through.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable
    ''' <summary>
    ''' Refund authorization; its staff ID is saved with the refund and history records, its code
    ''' and first name are printed, and the whole object is passed on to the void and reprint forms.
    ''' </summary>
    Private _refundAuthorize As POSTypeClass.Data_POSAuthorize

    ''' <summary>
    ''' Design-time size; the constructor scales it to the screen resolution.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 934
    Private Const FORM_HEIGHT As Integer = 706
    ''' <summary>
    ''' When the first character went into the card number box; set by its TextChanged handler and
    ''' checked on Enter when POSLockInputMember is above zero.
    ''' </summary>
    Private dInputStartTime As Date

    ''' <summary>
    ''' Card found by the last successful search; CurrentPrepaidAmount is read again inside the
    ''' refund transaction and replaced with the new balance afterwards.
    ''' </summary>
    Private _prepaidCardInfo As PrepaidCardAmount_Data
    ''' <summary>
    ''' True while the card number box is empty, so the next typed or pasted text restarts the input
    ''' timer.
    ''' </summary>
    Private bolZeroLenText As Boolean
    ''' <summary>
    ''' Refundable top-up receipts of the current card; the list is filled in row order, so list
    ''' item i always stands for row i.
    ''' </summary>
    Private dtTopupPrepaidDetail As DataTable
    ''' <summary>
    ''' Column positions in the receipt list; they follow the order in which
    ''' InsertTopupReceiptInListview adds subitems after the blank first column.
    ''' </summary>
    Private Const POSITION_TOPUPRECEIPT As Integer = 1
    Private Const POSITION_TOPUPDATE As Integer = 2
    Private Const POSITION_TOPUPAMOUNT As Integer = 3
    ''' <summary>
    ''' Row in dtTopupPrepaidDetail being refunded, or -1 when none; both clear routines reset it,
    ''' and the amount calculation does nothing while it is -1.
    ''' </summary>
    Private selReceiptIndex As Integer

    'ใช้เทียบคำสั่ง sendkey ในการ กด [0-9] or [ . ]
    Private txtTarget As TextBox

    ''' <summary>
    ''' The authorization is kept for the whole life of the form and is used for every refund, void
    ''' and reprint opened from it.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal refundAuthorize As POSTypeClass.Data_POSAuthorize)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        clsVariable = clsGlobalVariable
        ' Must run after InitializeComponent, because the controls it labels exist only from then
        ' on.
        SetTextInControl()

        'Adjust control
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        ' Scaling is applied to the form and then to each group box and panel in turn.
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbPrepaidInfo)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbRefundDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(pnlHeader)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(pnlKeyPad)

        _refundAuthorize = refundAuthorize
    End Sub

    ''' <summary>
    ''' Each caption comes from the language lookup, with the given text used as the fallback; the
    ''' keypad captions are fixed.
    ''' </summary>
    Private Sub SetTextInControl()
        grbPrepaidInfo.Text = POSLanguageFunction.GetLanguageText(77, 1, "รายละเอียด Prepaid")
        lblPrepaidCardNo.Text = POSLanguageFunction.GetLanguageText(70, 2, "Prepaid No :")
        lblCurrentPrepaidAmount.Text = POSLanguageFunction.GetLanguageText(70, 3, "จำนวนเงินปัจจุบัน :")
        lblCardExpireDate.Text = POSLanguageFunction.GetLanguageText(70, 4, "วันหมดอายุ :")
        lblMemberCode.Text = POSLanguageFunction.GetLanguageText(70, 5, "รหัสสมาชิก :")
        lblMemberName.Text = POSLanguageFunction.GetLanguageText(70, 6, "ชื่อสมาชิก :")
        cmdSelectBill.Text = POSLanguageFunction.GetLanguageText(77, 2, "เลือกใบเสร็จ Topup")
        ' The first column stays blank because list items are added with empty Text.
        chdNo.Text = ""
        chdBillNumber.Text = POSLanguageFunction.GetLanguageText(77, 3, "เลขที่ใบเสร็จ")
        chdTopupAmount.Text = POSLanguageFunction.GetLanguageText(77, 4, "จำนวนเงินเติม")
        chdTopupDate.Text = POSLanguageFunction.GetLanguageText(77, 5, "วันที่เติม")
        grbRefundDetail.Text = POSLanguageFunction.GetLanguageText(77, 6, "คืนเงินจากการเติมเงิน")
        lblReceiptNumber.Text = POSLanguageFunction.GetLanguageText(77, 7, "เลขที่ใบเสร็จ :")
        lblTopupDate.Text = POSLanguageFunction.GetLanguageText(77, 8, "วันที่เติมเงิน :")
        lblTopupAmount.Text = POSLanguageFunction.GetLanguageText(77, 9, "จำนวนเงินเติม :")
        lblAlreadyRefundAmount.Text = POSLanguageFunction.GetLanguageText(77, 10, "จำนวนที่คืนไปแล้ว :")
        lblRefundAmount.Text = POSLanguageFunction.GetLanguageText(77, 11, "Refund Amount :")
        lblRefundNote.Text = POSLanguageFunction.GetLanguageText(77, 12, "หมายเหตุ :")
        lblAfterRefundAmount.Text = POSLanguageFunction.GetLanguageText(77, 13, "จำนวนเงินหลังคืนเงิน")
        xcmdVoidRefund.Text = POSLanguageFunction.GetLanguageText(77, 14, "Void")
        xcmdReprintRefund.Text = POSLanguageFunction.GetLanguageText(77, 15, "Reprint")
        xcmdRefundPrepaid.Text = POSLanguageFunction.GetLanguageText(77, 16, "Refund")
        xcmdClose.Text = POSLanguageFunction.GetLanguageText(77, 17, "Close")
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

        lblHeader.Text = POSLanguageFunction.GetLanguageText(77, 18, "Refund Prepaid จากการเติมเงิน")
        Me.Text = POSLanguageFunction.GetLanguageText(77, 19, "Refund Prepaid")
    End Sub

    ''' <summary>
    ''' Adds one receipt row: blank first cell, then receipt number, date text and the amount in
    ''' price format, in the same order as the column headers.
    ''' </summary>
    Private Sub InsertTopupReceiptInListview(ByVal receiptNo As String, ByVal topupDate As String, ByVal topupAmount As Decimal)
        Dim lstItem As New ListViewItem
        lstItem.Text = ""
        lstItem.SubItems.Add(receiptNo)
        lstItem.SubItems.Add(topupDate)
        lstItem.SubItems.Add(Format(topupAmount, clsUtilData.StringFormat_Price))
        lvwBillNumber.Items.Add(lstItem)
    End Sub

    ''' <summary>
    ''' Resets the card section and disables Select and Refund until a card is found and a receipt
    ''' is chosen.
    ''' </summary>
    Private Sub ClearPrepaidInfoControl()
        selReceiptIndex = -1
        txtMemberCode.Text = ""
        txtMemberName.Text = ""
        txtCurrentPrepaidAmount.Text = ""
        lvwBillNumber.Items.Clear()
        ' An empty table replaces the old one, so no receipt of a previous card stays cached.
        dtTopupPrepaidDetail = New DataTable
        cmdSelectBill.Enabled = False
        xcmdRefundPrepaid.Enabled = False
    End Sub
    ''' <summary>
    ''' Empties the refund section and drops the selection, so Refund stays disabled until a receipt
    ''' is picked again, as happens after each completed refund.
    ''' </summary>
    Private Sub ClearTopupDetailControl()
        selReceiptIndex = -1
        txtReceiptNumber.Text = ""
        txtTopupDate.Text = ""
        txtTopupAmount.Text = ""
        txtAlreadyRefundAmount.Text = ""
        txtRefundAmount.Text = ""
        txtRefundNote.Text = ""
        txtAfterRefundAmount.Text = ""
        xcmdRefundPrepaid.Enabled = False
    End Sub

    ''' <summary>
    ''' Only Enter acts here; it may discard the entry under the input-time lock, otherwise it
    ''' reduces the text to a card number and runs the search.
    ''' </summary>
    Private Sub txtPrepaidCardNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrepaidCardNo.KeyPress
        Dim keyPressed As Char
        keyPressed = e.KeyChar
        If keyPressed = Chr(Keys.Enter) Then
            ' When the lock is on and the time check returns False, the entry is thrown away and
            ' focus goes back to the box for a new read.
            If clsUtilData.POSLockInputMember > 0 Then
                If POSFrontAuthorizeAndMessage.CheckLockKeyInputMemberTime(dInputStartTime) = False Then
                    txtPrepaidCardNo.Text = ""
                    txtPrepaidCardNo.Select()
                    Exit Sub
                End If
            End If
            ' Swiped text is reduced to the card number using the configured reader properties, so
            ' typed and swiped numbers reach the search in the same form.
            txtPrepaidCardNo.Text = pRoMiSeUtil.pRoMiSeUtil.ExtractTextFromMagneticFormat(txtPrepaidCardNo.Text, clsUtilData.POSMagneticReaderProperty)
            SearchPrepaidCardInfo()
        End If
    End Sub

    ''' <summary>
    ''' Keeps dInputStartTime as the moment input began; for example, typing "1" into an empty box
    ''' sets it, later characters leave it alone, and pasting "1234" into an empty box sets it once
    ''' because bolZeroLenText is still True.
    ''' </summary>
    Private Sub txtPrepaidCardNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrepaidCardNo.TextChanged
        Dim intLen As Integer

        If clsUtilData.POSLockInputMember > 0 Then
            intLen = Len(txtPrepaidCardNo.Text)
            If intLen = 0 Then
                bolZeroLenText = True
            ElseIf intLen = 1 Then
                dInputStartTime = Now
                bolZeroLenText = False
            ElseIf intLen > 1 Then
                If bolZeroLenText = True Then
                    dInputStartTime = Now
                    bolZeroLenText = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks the card up by its number and shows its details, or shows the error and a head-office
    ''' notice when the lookup fails.
    ''' </summary>
    Private Sub SearchPrepaidCardInfo()
        Dim canConnectToHQ As Boolean
        Dim errMessage As String = ""

        ' Checked before anything is cleared, so a blank Enter leaves the current card on screen.
        If Trim(txtPrepaidCardNo.Text) = "" Then
            POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(63, 20, "กรุณาใส่หมายเลขบัตร Prepaid"), _
                                POSLanguageFunction.GetLanguageText(20, 20, "Invalid Data"), MessageBoxIcon.Information)
            txtPrepaidCardNo.Select()
            Exit Sub
        End If

        ' Both sections are cleared before the lookup, so a failed search leaves no data from the
        ' previous card.
        ClearPrepaidInfoControl()
        ClearTopupDetailControl()
        _prepaidCardInfo = New PrepaidCardAmount_Data
        ' The search fills _prepaidCardInfo, canConnectToHQ and errMessage; on False the message
        ' is shown only when one came back.
        If PrepaidCardModule.SearchPrepaidCardDataTableFromCardNo(clsVariable, Trim(txtPrepaidCardNo.Text), _prepaidCardInfo, canConnectToHQ, errMessage) = False Then
            If errMessage <> "" Then
                POSFrontAuthorizeAndMessage.MessageDialog(errMessage, _
                                POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Warning)
            End If
            ' The footer changes only on this failure path; a successful search leaves it as it
            ' was.
            If canConnectToHQ Then
                lblFooter.Text = ""
            Else
                lblFooter.Text = POSLanguageFunction.GetLanguageText(63, 35, "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ !!")
            End If
            txtPrepaidCardNo.Select()
            Exit Sub
        End If

        InsertPrepaidInfoInControl()
    End Sub

    ''' <summary>
    ''' Shows the found card and loads its refundable top-ups into both the table and the list.
    ''' </summary>
    Private Sub InsertPrepaidInfoInControl()
        ' Writes back the card number held on the found card, replacing the text that was searched
        ' for.
        txtPrepaidCardNo.Text = _prepaidCardInfo.CardNo
        txtCurrentPrepaidAmount.Text = Format(_prepaidCardInfo.CurrentPrepaidAmount, clsUtilData.StringFormat_Price)
        ' The literal is the empty Date value, taken to mean the card has no expiry date, so "-"
        ' is shown.
        If _prepaidCardInfo.CardExpireDate = #12:00:00 AM# Then
            txtCardExpireDate.Text = "-"
        Else
            txtCardExpireDate.Text = Format(_prepaidCardInfo.CardExpireDate, clsUtilData.StringFormat_Date)
        End If
        txtMemberCode.Text = _prepaidCardInfo.MemberCode
        ' First and last name are joined with two spaces.
        txtMemberName.Text = _prepaidCardInfo.MemberFirstName & "  " & _prepaidCardInfo.MemberLastName

        lvwBillNumber.Items.Clear()
        ' Receipts are listed for this card and product level only.
        dtTopupPrepaidDetail = PrepaidCardSQL.ListPrepaidCardTopupReceiptForRefund(clsVariable.POSDBUtil, clsVariable.POSConn, _prepaidCardInfo.CardID, _prepaidCardInfo.CardProductLevelID)
        For i As Integer = 0 To dtTopupPrepaidDetail.Rows.Count - 1
            ' A null receipt number becomes "" in the table itself, so later reads of the row can
            ' go straight into a text box.
            If IsDBNull(dtTopupPrepaidDetail.Rows(i).Item("ReceiptNumber")) = True Then
                dtTopupPrepaidDetail.Rows(i).Item("ReceiptNumber") = ""
            End If
            ' The list shows the date in the receipt-print format, while the refund section uses
            ' the plain date format.
            InsertTopupReceiptInListview(dtTopupPrepaidDetail.Rows(i).Item("ReceiptNumber"), Format(dtTopupPrepaidDetail.Rows(i).Item("TopupDate"), _
                                                clsUtilData.StringFormat_PrintReceiptDate), dtTopupPrepaidDetail.Rows(i).Item("TotalTopupAmount"))
        Next
        ' Select Bill is usable only when at least one refundable top-up exists.
        If dtTopupPrepaidDetail.Rows.Count = 0 Then
            cmdSelectBill.Enabled = False
        Else
            cmdSelectBill.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking a receipt does the same as the Select Bill button.
    ''' </summary>
    Private Sub lvwBillNumber_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwBillNumber.DoubleClick
        SelectBillForRefundPrepaid()
    End Sub

    ''' <summary>
    ''' Uses whichever list row is selected; nothing happens if none is.
    ''' </summary>
    Private Sub cmdSelectBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectBill.Click
        SelectBillForRefundPrepaid()
    End Sub

    ''' <summary>
    ''' Copies the selected receipt into the refund section and pre-fills the refund with the full
    ''' top-up amount, which the calculation then caps.
    ''' </summary>
    Private Sub SelectBillForRefundPrepaid()
        If lvwBillNumber.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        ' The list index is also the table row index, because the list is filled in row order.
        selReceiptIndex = lvwBillNumber.SelectedItems(0).Index
        txtReceiptNumber.Text = dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("ReceiptNumber")
        txtTopupDate.Text = Format(dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("TopupDate"), clsUtilData.StringFormat_Date)
        txtTopupAmount.Text = Format(dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("TotalTopupAmount"), clsUtilData.StringFormat_Price)
        txtAlreadyRefundAmount.Text = Format(dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("AlreadyRefundAmount"), clsUtilData.StringFormat_Price)
        txtRefundAmount.Text = Format(dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("TotalTopupAmount"), clsUtilData.StringFormat_Price)
        txtRefundNote.Text = ""
        CalculateTotalPrepaidAfterRefundAmountInControl()

        txtRefundAmount.Select()
    End Sub

    ''' <summary>
    ''' Caps the refund amount, shows the balance after refund and turns Refund on or off; it runs
    ''' on selection, Enter, leaving the amount box and validation.
    ''' </summary>
    Private Sub CalculateTotalPrepaidAfterRefundAmountInControl()
        If selReceiptIndex = -1 Then
            Exit Sub
        End If

        Dim refundAmount, availableRefund, afterRefundAmount As Decimal
        ' Text that is not a number counts as a refund of zero.
        If Not IsNumeric(txtRefundAmount.Text) Then
            refundAmount = 0
        Else
            refundAmount = CDec(txtRefundAmount.Text)
        End If

        '*** คำนวณ topup ที่เหลืออยู่
        availableRefund = dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("TotalTopupAmount") - dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("AlreadyRefundAmount")
        ' A refund can never take the card below zero, so the balance is also an upper limit.
        If availableRefund > _prepaidCardInfo.CurrentPrepaidAmount Then
            availableRefund = _prepaidCardInfo.CurrentPrepaidAmount
        End If

        '*** check refundAmount ไม่เกิน availableRefund
        If refundAmount > availableRefund Then
            refundAmount = availableRefund
            txtRefundAmount.Text = Format(availableRefund, clsUtilData.StringFormat_Price)
        End If

        ' With the example numbers, 250 - 250 shows 0.00 as the balance after refund.
        afterRefundAmount = _prepaidCardInfo.CurrentPrepaidAmount - refundAmount
        txtAfterRefundAmount.Text = Format(afterRefundAmount, clsUtilData.StringFormat_Price)

        ' Refund is enabled when the resulting balance is zero or more.
        If afterRefundAmount >= 0 Then
            xcmdRefundPrepaid.Enabled = True
        Else
            xcmdRefundPrepaid.Enabled = False
        End If

        ' A zero amount keeps focus in the amount box so the operator enters a value.
        If refundAmount = 0 Then
            txtRefundAmount.Select()
        End If
    End Sub

    ''' <summary>
    ''' Lets through digits, Backspace and a single decimal point; Enter recalculates and moves on
    ''' to the note, and every other key is dropped.
    ''' </summary>
    Private Sub txtRefundAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRefundAmount.KeyPress
        Dim keyPressed As Char
        keyPressed = e.KeyChar

        If keyPressed = Chr(Keys.Enter) Then
            CalculateTotalPrepaidAfterRefundAmountInControl()
            txtRefundNote.Select()
        ElseIf keyPressed >= "0" AndAlso keyPressed <= "9" Then
        ElseIf keyPressed = Chr(Keys.Back) Then
        ElseIf keyPressed = "." Then
            ' A second point is refused as soon as the text already holds one.
            If InStr(txtRefundAmount.Text, ".") > 0 Then
                e.Handled = True
            End If
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving the box always applies the cap, even when Enter was never pressed.
    ''' </summary>
    Private Sub txtRefundAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRefundAmount.Leave
        CalculateTotalPrepaidAfterRefundAmountInControl()
    End Sub

    ''' <summary>
    ''' Formatting runs only on numeric text, so an empty or partial entry is left as typed.
    ''' </summary>
    Private Sub txtRefundAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRefundAmount.TextChanged
        If IsNumeric(txtRefundAmount.Text) = True Then
            clsUtilData.FormatTextBoxForInsertAmount(txtRefundAmount)
        End If
    End Sub

    ''' <summary>
    ''' Empty or non-numeric amounts show a message and return False; zero or less returns False
    ''' silently; otherwise the cap is applied again and True is returned.
    ''' </summary>
    Private Function CheckValidRefundDetail() As Boolean
        If Trim(txtRefundAmount.Text) = "" Then
            POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(77, 20, "กรุณาใส่จำนวนเงินที่ต้องการ refund"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Warning)
            Return False
        End If
        If IsNumeric(txtRefundAmount.Text) = False Then
            POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(77, 20, "กรุณาใส่จำนวนเงินที่ต้องการ refund"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Warning)
            Return False
        End If
        ' An amount of zero or less is rejected here without any message, and focus stays in
        ' the amount box.
        If CDec(txtRefundAmount.Text) <= 0 Then
            txtRefundAmount.SelectAll()
            Return False
        End If

        ' คำนวณจำนวนเงินอีกครั้ง เพรา่ textbox refundAmount ถูก mark selected ไว้
        CalculateTotalPrepaidAfterRefundAmountInControl()

        ' True is returned even when the recalculation just lowered the amount; the caller reads
        ' the box afterwards, so the capped value is what gets refunded.
        Return True
    End Function

    ''' <summary>
    ''' Validates the input, writes the refund in one transaction, prints the receipt and updates
    ''' the cached data and screen.
    ''' </summary>
    Private Sub xcmdRefundPrepaid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdRefundPrepaid.Click
        'Validate Input
        If CheckValidRefundDetail() = False Then
            Exit Sub
        End If

        '### Beginning of refund transaction ###
        Dim transaction As MySql.Data.MySqlClient.MySqlTransaction
        Dim refundReceiptID, computerID As Integer
        Dim refundBillDate, transDateTime, serverDateTime As String
        Dim serverCurrentDateTime As Date
        Dim refundAuthorizeStaffID As Integer = _refundAuthorize.AuthorizeStaffID
        Dim receiptNumber As String
        Dim shopServerID, posDayID, posRoundNumber As Integer
        Dim refundAmount, afterRefundAmount, alreadyRefundAmount As Decimal
        Dim dtDetail As DataTable

        ' Read after validation, so it is already capped by the refund calculation.
        refundAmount = CDec(txtRefundAmount.Text)
        ' Provisional value; it is worked out again from the database balance inside the
        ' transaction.
        afterRefundAmount = _prepaidCardInfo.CurrentPrepaidAmount - refundAmount
        ' New running refund total for the top-up, from the cached value; for example 200 already
        ' refunded plus 250 gives 450, which is written back to the top-up row.
        alreadyRefundAmount = dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("AlreadyRefundAmount") + refundAmount

        ' The refund bill date is the POS business date, while record timestamps and the printed
        ' time come from the database server clock read next.
        refundBillDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(clsUtilData.POSCurrentDate)
        serverCurrentDateTime = POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
        serverDateTime = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(serverCurrentDateTime)
        ' Every read and write up to the commit uses this serializable transaction, so either all
        ' of the refund records are saved or none of them are.
        transaction = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
        Try
            ' The balance is read again inside the transaction, so a change made at another
            ' terminal since the card was looked up is not overwritten.
            _prepaidCardInfo.CurrentPrepaidAmount = CDec(PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, transaction, _prepaidCardInfo.CardID, _prepaidCardInfo.CardProductLevelID).Rows(0)("CurrentAmountMoney"))
            ' The after-refund balance is based on the balance just read, not on the one shown on
            ' screen.
            afterRefundAmount = _prepaidCardInfo.CurrentPrepaidAmount - refundAmount
            computerID = clsUtilData.POSComputerID
            ' The new refund ID is taken per computer inside the same transaction.
            refundReceiptID = PrepaidCardSQL.GetNewRefundID(clsVariable.POSDBUtil, clsVariable.POSConn, transaction, computerID)

            receiptNumber = ""
            ' receiptNumber starts empty; the call returns the transaction date-time used in the
            ' history record and supplies the round, day and shop server values passed to the
            ' refund detail record.
            transDateTime = POSDBSQLFront.POSManageTransaction.GetReceiptHeaderDetailForReFundPrepaidTransaction( _
                                    clsVariable.POSDBUtil, clsVariable.POSConn, _
                                    transaction, _
                                    clsUtilData.POSCurrentDate, _
                                    clsUtilData.POSShopID, _
                                    clsUtilData.POSDisplayYear, _
                                    65, _
                                    receiptNumber, _
                                    posRoundNumber, _
                                    posDayID, _
                                    shopServerID)

            '*** Refund prepaid card
            PrepaidCardSQL.AddNewPrepaidRefundDetail(clsVariable.POSDBUtil, clsVariable.POSConn, transaction, refundReceiptID, computerID, clsUtilData.POSCurrentSessionID, _
                                2, 65, posRoundNumber, posDayID, shopServerID, refundBillDate, clsUtilData.POSShopID, _
                                _prepaidCardInfo.MemberID, _prepaidCardInfo.CardID, _prepaidCardInfo.CardProductLevelID, _
                                refundAmount, afterRefundAmount, _
                                dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("TransactionID"), dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("ComputerID"), _
                                Trim(txtRefundNote.Text), refundAuthorizeStaffID, serverDateTime)

            ' Stores the new running refund total on the source top-up, identified by that row's
            ' transaction, computer, card and product level IDs.
            PrepaidCardSQL.UpdateAlreadyRefundAmountInPrepaidTopupDetail(clsVariable.POSDBUtil, clsVariable.POSConn, transaction, dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("TransactionID"), _
                                dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("ComputerID"), dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("CardID"), _
                                dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("CardProductLevelID"), alreadyRefundAmount, serverDateTime)

            '*** Insert prepaid History
            PrepaidCardSQL.InsertPrepaidHistoryIntoDatabase(clsVariable.POSDBUtil, clsVariable.POSConn, transaction, clsUtilData.POSComputerID, _
                                _prepaidCardInfo.CardID, _prepaidCardInfo.CardProductLevelID, 7, _
                                -refundAmount, _prepaidCardInfo.CurrentPrepaidAmount, refundReceiptID, computerID, 0, clsUtilData.POSShopID, _
                                clsUtilData.POSShopProperty("ProductLevelCode"), clsUtilData.POSShopProperty("ProductLevelName"), _
                                transDateTime, clsUtilData.POSCurrentDate, _prepaidCardInfo.MemberID, refundAuthorizeStaffID, Trim(txtRefundNote.Text), serverDateTime)

            '*** Update Prepaid Amount 
            PrepaidCardSQL.UpdatePrepaidCardAmount(clsVariable.POSDBUtil, clsVariable.POSConn, transaction, _prepaidCardInfo.CardID, _
                                _prepaidCardInfo.CardProductLevelID, afterRefundAmount, serverDateTime)

            ' Commits only after all four writes have succeeded.
            transaction.Commit()

        Catch ex As Exception
            ' Any failure undoes every write and shows the full exception text; leaving here skips
            ' printing and keeps the cached data and screen as they were, so the refund can be
            ' tried again.
            transaction.Rollback()
            POSFrontAuthorizeAndMessage.MessageDialog(ex.ToString, "Error", MessageBoxIcon.Warning)
            Exit Sub
        End Try
        '### End of refund transaction ###

        '*** Print Receipt
        dtDetail = PrepaidCardSQL.GetPrepaidRefundDetail(clsVariable.POSDBUtil, clsVariable.POSConn, refundReceiptID, computerID)
        ' The receipt is built from the refund detail read back after the commit, with the
        ' authorizing staff and the server time taken before the transaction.
        clsVariable.clsPrintReceipt.PrepareDataForPrintRefundPrepaidDetail(clsVariable, dtDetail, _refundAuthorize.AuthorizeStaffCode, _
                                _refundAuthorize.AuthorizeStaffFirstName, _
                                clsPrintRedeemReceipt.PrintRefundReceiptType.PrintRefundReceipt, serverCurrentDateTime)
        clsVariable.clsPrintReceipt.PrintReceipt()

        '*** Update dtTopupPrepaidDetail
        dtTopupPrepaidDetail.Rows(selReceiptIndex).Item("AlreadyRefundAmount") = alreadyRefundAmount
        ' The cached balance is updated with the value worked out from the fresh database balance,
        ' and the top-up row now holds the new running total, so a second refund on the same
        ' receipt is capped correctly.
        _prepaidCardInfo.CurrentPrepaidAmount = afterRefundAmount
        txtCurrentPrepaidAmount.Text = Format(_prepaidCardInfo.CurrentPrepaidAmount, clsUtilData.StringFormat_Price)

        '*** Clear topup detail data
        ClearTopupDetailControl()

    End Sub

    ''' <summary>
    ''' Closes the form; all work is saved when each refund commits.
    ''' </summary>
    Private Sub xcmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The keypad always types into the refund amount box; both sections start empty with Select
    ''' and Refund disabled.
    ''' </summary>
    Private Sub frmRefundPrepaidDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtTarget = txtRefundAmount
        ClearPrepaidInfoControl()
        ClearTopupDetailControl()
        txtPrepaidCardNo.Select()
    End Sub

    ''' <summary>
    ''' Clears the whole amount, which also empties the after-refund result the next time the amount
    ''' is calculated.
    ''' </summary>
    Private Sub cmdKeyPadClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadClear.Click
        txtTarget.Text = ""
    End Sub

    ''' <summary>
    ''' Removes the last character of the text no matter where the caret is.
    ''' </summary>
    Private Sub cmdKeyPadBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadBack.Click
        If txtTarget.Text <> "" Then
            txtTarget.Text = Mid(txtTarget.Text, 1, Len(txtTarget.Text) - 1)
        End If
    End Sub

    ''' <summary>
    ''' The digit buttons replace the selection or insert at the caret; they set text directly, so
    ''' the KeyPress filter does not run for them.
    ''' </summary>
    Private Sub cmdKeyPadZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadZero.Click
        txtTarget.SelectedText = "0"
    End Sub

    Private Sub cmdKeyPadOne_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadOne.Click
        txtTarget.SelectedText = "1"
    End Sub

    Private Sub cmdKeyPadTwo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadTwo.Click
        txtTarget.SelectedText = "2"
    End Sub

    Private Sub cmdKeyPadThree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadThree.Click
        txtTarget.SelectedText = "3"
    End Sub

    Private Sub cmdKeyPadFour_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadFour.Click
        txtTarget.SelectedText = "4"
    End Sub

    Private Sub cmdKeyPadFive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadFive.Click
        txtTarget.SelectedText = "5"
    End Sub

    Private Sub cmdKeyPadSix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadSix.Click
        txtTarget.SelectedText = "6"
    End Sub

    Private Sub cmdKeyPadSeven_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadSeven.Click
        txtTarget.SelectedText = "7"
    End Sub

    Private Sub cmdKeyPadEight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadEight.Click
        txtTarget.SelectedText = "8"
    End Sub

    Private Sub cmdKeyPadNine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadNine.Click
        txtTarget.SelectedText = "9"
    End Sub

    ''' <summary>
    ''' Opens the list of completed refunds in void mode as a modal dialog, with the same
    ''' authorization.
    ''' </summary>
    Private Sub xcmdVoidRefund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdVoidRefund.Click
        Dim frm As New frmDisplayCompletePrepaidRefundDetail(clsVariable, frmDisplayCompletePrepaidRefundDetail.DisplayCompleteRefundFor.ForVoid, _refundAuthorize)
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same list, opened in reprint mode.
    ''' </summary>
    Private Sub xcmdReprintRefund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdReprintRefund.Click
        Dim frm As New frmDisplayCompletePrepaidRefundDetail(clsVariable, frmDisplayCompletePrepaidRefundDetail.DisplayCompleteRefundFor.ForReprint, _refundAuthorize)
        frm.ShowDialog()
    End Sub

End Class
