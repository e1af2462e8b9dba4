' Lets a cashier pay all or part of a bill from a prepaid card. The card number is typed, swiped
' or entered on the on-screen keypad and then looked up. The amount is checked against the bill,
' the pay type's maximum and the card balance. On submit the form can ask for a top-up receipt,
' then writes a pay-history row and the new balance in one serializable MySQL transaction and
' sends the history to head office. The caller reads ClickCancel and PaymentResult after the form
' closes. txtTarget routes keypad input, and currentPrepaidCardDetail holds the last card found,
' which the amount checks and the submit both read.
Imports POSTypeClass
Imports POSRedeemPoint.PrepaidCardModule
Imports POSRedeemPoint.PrepaidCardSQL
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports FrontUtil
Imports FrontUtil.clsUtilData
Imports FrontUtil.POSLanguageFunction

Friend Class frmPayByPrepaid

#Region "  Member  "
    Private clsVariable As ClassGlobalVariable
    Private _transDetail As Data_TransactionDetail
    Private _dtPayType As DataTable
    ''' <summary>
    ''' Row index into _dtPayType whose MaximumCanPayPrice limits this payment.
    ''' </summary>
    Private _paymentIndex As Integer
    Private _clickCancel As Boolean
    Private _paymentResult As PaymentDetail_Data
    Private arrayCurrentPayDetail As List(Of PaymentDetail_Data)
    Private Const FORM_WIDTH As Integer = 740
    Private Const FORM_HEIGHT As Integer = 460

    ''' <summary>
    ''' Amount still owed on the bill; every pay amount is capped to this value.
    ''' </summary>
    Private dclTotalHasToPay As Decimal
    ''' <summary>
    ''' Text box the keypad buttons write into; it follows whichever of the two input boxes last got
    ''' focus.
    ''' </summary>
    Private txtTarget As TextBox

    ''' <summary>
    ''' Time the current card number began to be typed; checked by CheckLockKeyInputMemberTime when
    ''' Enter is pressed while POSLockInputMember is on.
    ''' </summary>
    Private dInputStartTime As DateTime
    ''' <summary>
    ''' True while the card number box is empty, so the next text that appears restarts the input
    ''' timer.
    ''' </summary>
    Private bolZeroLenText As Boolean

    ''' <summary>
    ''' Card returned by the last lookup. It starts as an empty instance on load, so amount
    ''' calculations before any lookup work against its default balance.
    ''' </summary>
    Private currentPrepaidCardDetail As PrepaidCardAmount_Data

#End Region

#Region "  Public Property  "
    ''' <summary>
    ''' True from load until a payment has been committed, so closing the form any other way reports
    ''' a cancel.
    ''' </summary>
    Public ReadOnly Property ClickCancel As Boolean
        Get
            Return _clickCancel
        End Get
    End Property
    ''' <summary>
    ''' Set only by a successful submit; stays Nothing when ClickCancel is True.
    ''' </summary>
    Public ReadOnly Property PaymentResult As PaymentDetail_Data
        Get
            Return _paymentResult
        End Get
    End Property
#End Region

    ''' <summary>
    ''' totalPayPrice becomes the cap for every amount entered. The captions are set before the
    ''' controls are rescaled to the screen.
    ''' </summary>
    Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal transDetail As Data_TransactionDetail, ByVal dtPayType As DataTable, ByVal paymentIndex As Integer, ByVal totalPayPrice As Decimal, ByVal arrayPayDetail As List(Of PaymentDetail_Data))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        clsVariable = clsGlobalVariable
        SetTextInControl()

        ' Scales the 740x460 design size to the screen, then adjusts the form and each container
        ' separately so their child controls are scaled too.
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.grbPrepaidDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.pnlHeader)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me.pnlKeyPad)

        _transDetail = transDetail
        _paymentIndex = paymentIndex
        _dtPayType = dtPayType
        arrayCurrentPayDetail = arrayPayDetail
        dclTotalHasToPay = totalPayPrice

    End Sub

#Region " Set Text in Control For Language "
    ''' <summary>
    ''' Captions come from language group 63, and the Thai text is the fallback. Keypad captions are
    ''' fixed.
    ''' </summary>
    Private Sub SetTextInControl()
        lblHeader.Text = GetLanguageText(63, 5, "จ่ายเงินจาก Prepaid")
        xcmdSubmitPayment.Text = GetLanguageText(63, 6, "ตกลง")
        xcmdClose.Text = GetLanguageText(63, 7, "ยกเลิก")

        grbPrepaidDetail.Text = GetLanguageText(63, 8, "ข้อมูล Prepaid")
        lblPrepaidCardNo.Text = GetLanguageText(63, 9, "Prepaid No. :")
        lblMemberName.Text = GetLanguageText(63, 10, "ชื่อนามสกุล :")
        lblPrepaidExpireDate.Text = GetLanguageText(63, 11, "วันหมดอายุ :")
        lblCurrentPrepaidAmount.Text = GetLanguageText(63, 12, "ยอดเงินปัจจุบัน :")
        lblPrepaidAmountLeft.Text = GetLanguageText(63, 13, "ยอดเงินคงเหลือ :")

        lblTotalPayPrice.Text = GetLanguageText(63, 14, "จำนวนเงินที่ต้องจ่าย")
        lblPayAmount.Text = GetLanguageText(63, 15, "จำนวนเงินที่จ่าย :")
        lblPaymentLeft.Text = GetLanguageText(63, 16, "เหลือที่ต้องจ่าย :")
        lblFooter.Text = GetLanguageText(63, 17, "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ ไม่อนุญาตให้ทำการจ่ายเงิน !!")

        ' The footer starts blank and shows the head-office warning only after a failed or
        ' online-only lookup.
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

        Me.Text = GetLanguageText(63, 18, "Payment By Prepaid")
    End Sub
#End Region

#Region " Clear Control "
    ''' <summary>
    ''' Submit stays disabled until a card lookup succeeds and sets up the amount.
    ''' </summary>
    Private Sub ClearPrepaidCardDetailControl()
        Me.txtPrepaidCardNo.Text = ""
        Me.txtMemberName.Text = ""
        Me.txtPrepaidExpireDate.Text = ""
        Me.txtCurrentPrepaidAmount.Text = ""
        Me.txtPrepaidAmountLeft.Text = ""
        Me.xcmdSubmitPayment.Enabled = False
    End Sub
#End Region

#Region "  Check Valid Prepaid Payment  "
    ''' <summary>
    ''' Returns False after telling the user what failed. For example, balance 300, bill 400, typed
    ''' 500: the amount is first capped to 400, and 300 - 400 = -100 then triggers the
    ''' insufficient-balance message.
    ''' </summary>
    Private Function CheckValidPrepaidPayment() As Boolean
        Dim dclPayMoney As Decimal
        ' This must run before the amount is read. It turns non-numeric text into "0" and caps the
        ' amount to the bill.
        CalculateTotalPayPriceInControl()
        dclPayMoney = CDec(Me.txtPayAmount.Text)

        'Check ว่าจำนวนเงินที่จะจ่าย เกิน MaximumCanPayPrice หรือไม่
        If _dtPayType.Rows(_paymentIndex).Item("MaximumCanPayPrice") > 0 Then
            If dclPayMoney > _dtPayType.Rows(_paymentIndex).Item("MaximumCanPayPrice") Then
                MessageDialog(GetLanguageText(18, 51, "โปรแกรมอนุญาตให้จ่ายเงินชนิดนี้ได้ไม่เกิน") & " " & Format(_dtPayType.Rows(_paymentIndex).Item("MaximumCanPayPrice"), clsUtilData.StringFormat_Price), GetLanguageText(20, 20, "เกิดข้อผิดพลาด"), MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        ' A zero amount, including non-numeric text that was reset to 0, is refused without a
        ' message; the text is selected so the user can retype it.
        If dclPayMoney <= 0 Then
            txtPayAmount.SelectAll()
            Return False
        End If

        Dim fAmountAmountLeft As Decimal = currentPrepaidCardDetail.CurrentPrepaidAmount - dclPayMoney
        If fAmountAmountLeft < 0 Then
            MessageDialog(GetLanguageText(63, 19, "จำนวนเงินของ Prepaid นี้ไม่เพียงพอกับจำนวนเงินที่ป้อน"), GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True
    End Function
#End Region

#Region " Button Submit Payment "
    ''' <summary>
    ''' Validates the amount, optionally picks a top-up receipt, then debits the card and records
    ''' history in one transaction, notifies head office, fills PaymentResult and closes.
    ''' </summary>
    Private Sub xcmdSubmitPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdSubmitPayment.Click
        If CheckValidPrepaidPayment() = False Then Return

        Dim strTopupReceiptNo As String
        ' Cancelling the receipt dialog returns before anything is written, and the form stays
        ' open.
        If POSPrepaidConfig.SelectTopupReceiptWhenPayment Then
            Dim frmTopupReceipt As New frmSelectTopupReceiptForPayment(clsVariable, currentPrepaidCardDetail.CardID, currentPrepaidCardDetail.CardProductLevelID)
            frmTopupReceipt.ShowDialog()
            If frmTopupReceipt.ClickCancel Then
                Return
            Else
                strTopupReceiptNo = frmTopupReceipt.TopupReceiptNo
            End If
        Else
            strTopupReceiptNo = ""
        End If

        ' The amount is capped to the bill again, e.g. bill 120 and text 150 gives 120.
        Dim fPayMoney As Decimal
        If CDec(txtPayAmount.Text) > dclTotalHasToPay Then
            fPayMoney = dclTotalHasToPay
        Else
            fPayMoney = CDec(txtPayAmount.Text)
        End If

        ' Provisional value; it is recomputed after the balance is re-read inside the transaction.
        Dim fPrepaidAmountLeft As Decimal = currentPrepaidCardDetail.CurrentPrepaidAmount - fPayMoney

        ' The pay-detail ID and the server timestamp are fetched before the transaction opens. The
        ' same timestamp is written to both the history row and the card update so the two match.
        Dim iCardPayDetailID As Integer = GetNewPrepaidCardPayIDForPayment(clsVariable.POSDBUtil, clsVariable.POSConn, _transDetail.TransactionID, _transDetail.ComputerID, currentPrepaidCardDetail.CardID, currentPrepaidCardDetail.CardProductLevelID)
        Dim strPrepaidHistoryDateTime As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn))

        ' Serializable isolation keeps the balance read and the update that follows it from
        ' interleaving with another payment on the same card.
        Dim trans As MySql.Data.MySqlClient.MySqlTransaction = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
        Try
            ' The balance is read again inside the transaction, so a change made at another
            ' terminal since the card was looked up is not overwritten.
            currentPrepaidCardDetail.CurrentPrepaidAmount = CDec(GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, trans, currentPrepaidCardDetail.CardID, currentPrepaidCardDetail.CardProductLevelID).Rows(0)("CurrentAmountMoney"))
            ' For example, a re-read balance of 250 and a payment of 100 leave 150, which is
            ' written as the card's new balance.
            fPrepaidAmountLeft = currentPrepaidCardDetail.CurrentPrepaidAmount - fPayMoney
            ' History stores the payment as a negative amount together with the balance before the
            ' debit, linked to the transaction, pay-detail ID, shop, staff and top-up receipt.
            InsertPrepaidHistoryIntoDatabase(clsVariable.POSDBUtil, clsVariable.POSConn, _
                                             trans, POSComputerID, currentPrepaidCardDetail.CardID, _
                                             currentPrepaidCardDetail.CardProductLevelID, enuPrepaidHistoryAction.Pay, -fPayMoney, _
                                             currentPrepaidCardDetail.CurrentPrepaidAmount, _
                                             _transDetail.TransactionID, _transDetail.ComputerID, iCardPayDetailID, POSShopID, _
                                             POSShopProperty("ProductLevelCode"), POSShopProperty("ProductLevelName"), "", POSCurrentDate, _transDetail.TransactionDiscountDetail.MemberDiscountID, POSStaffData.iStaffID, strTopupReceiptNo, strPrepaidHistoryDateTime)

            UpdatePrepaidCardAmount(clsVariable.POSDBUtil, clsVariable.POSConn, trans, currentPrepaidCardDetail.CardID, currentPrepaidCardDetail.CardProductLevelID, fPrepaidAmountLeft, strPrepaidHistoryDateTime)
            trans.Commit()
        Catch ex As Exception
            trans.Rollback()
            MessageDialog(ex.ToString, "Error", MessageBoxIcon.Exclamation)
            Return
        End Try

        ' Runs only after the commit. The returned message is not inspected here, so the local
        ' payment stands whatever head office answers.
        Dim strSentHistoryToHQMessage As String = ""
        SendPrepaidHistoryToHQViaClsWebService(clsVariable.POSDBUtil, clsVariable.POSConn, _transDetail.TransactionID, _transDetail.ComputerID, CStr(enuPrepaidHistoryAction.Pay), strSentHistoryToHQMessage)

        ' Prepaid data is carried in the generic payment fields: the card number goes in
        ' CreditCardNumber, the prepaid pay ID in EDCPayDetailID and the remaining balance in
        ' CardCurrentAmountMoney.
        _paymentResult = New PaymentDetail_Data
        _paymentResult.PayPrice = fPayMoney
        _paymentResult.CardID = currentPrepaidCardDetail.CardID
        _paymentResult.CardProductLevelID = currentPrepaidCardDetail.CardProductLevelID
        _paymentResult.CreditCardNumber = currentPrepaidCardDetail.CardNo
        _paymentResult.CardCurrentAmountMoney = fPrepaidAmountLeft
        _paymentResult.EDCPayDetailID = iCardPayDetailID
        ' Cleared only here, after a committed payment.
        _clickCancel = False

        Close()
    End Sub
#End Region

#Region " Calculate Total Pay Price In Control "
    ''' <summary>
    ''' Normalises the amount text, caps it to the bill, refreshes the remaining-to-pay and
    ''' card-balance displays, and enables submit only if the card covers the amount. For example,
    ''' bill 120 and typed 150 gives a remaining of -30, so "-" is shown and the text becomes 120.
    ''' With a balance of 100 the card would be left at -20, so submit is disabled.
    ''' </summary>
    Private Sub CalculateTotalPayPriceInControl()
        Dim dclPayMoney As Decimal
        If IsNumeric(txtPayAmount.Text) = False Then
            txtPayAmount.Text = "0"
            dclPayMoney = 0
        Else
            dclPayMoney = CDec(txtPayAmount.Text)
        End If

        Dim fPaymentLeft As Decimal = dclTotalHasToPay - dclPayMoney
        If fPaymentLeft < 0 Then
            txtPaymentLeft.Text = "-"
            txtPayAmount.Text = Format(dclTotalHasToPay, clsUtilData.StringFormat_Price)
            dclPayMoney = dclTotalHasToPay
        Else
            txtPaymentLeft.Text = Format(fPaymentLeft, clsUtilData.StringFormat_Price)
        End If

        Dim fAmountAmountLeft As Decimal = currentPrepaidCardDetail.CurrentPrepaidAmount - dclPayMoney
        txtPrepaidAmountLeft.Text = Format(fAmountAmountLeft, clsUtilData.StringFormat_Price)
        If fAmountAmountLeft >= 0 Then
            xcmdSubmitPayment.Enabled = True
        Else
            xcmdSubmitPayment.Enabled = False
        End If

        ' A zero amount sends focus back to the amount box for re-entry.
        If dclPayMoney = 0 Then txtPayAmount.Select()
    End Sub
#End Region

#Region " Button Close "
    Private Sub xcmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        ' Marks the close as a cancel so the caller ignores PaymentResult.
        _clickCancel = True
        Me.Close()
    End Sub
#End Region

#Region " Form Load "
    Private Sub frmPayByPrepaid_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Defaults to cancel so that closing the window by any route other than a successful
        ' submit reports a cancel.
        _clickCancel = True

        txtTotalPayPriceLeft.Text = Format(dclTotalHasToPay, clsUtilData.StringFormat_Price)

        currentPrepaidCardDetail = New PrepaidCardAmount_Data
        ClearPrepaidCardDetailControl()

        ' Focus and keypad input start on the card number box.
        txtTarget = txtPrepaidCardNo
        txtPrepaidCardNo.Select()

        bolZeroLenText = True
    End Sub
#End Region

    ''' <summary>
    ''' Looks up the card and fills the detail boxes. It proposes an amount, then decides whether
    ''' this card may pay in the current online mode. SearchPrepaidCardDataTableFromCardNo fills
    ''' currentPrepaidCardDetail and reports through its ByRef flag whether the online check
    ''' succeeded.
    ''' </summary>
    Private Sub SearchAndInsertPrepaidCardNo()
        If CBool(Trim(txtPrepaidCardNo.Text = "")) Then
            MessageDialog(GetLanguageText(63, 20, "กรุณาใส่หมายเลข Prepaid ก่อน"), GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            txtPrepaidCardNo.Select()
            Exit Sub
        End If

        Dim strMessage As String = ""

        Dim bolCheckPrepaidOnline As Boolean = True
        If SearchPrepaidCardDataTableFromCardNo(clsVariable, Trim(txtPrepaidCardNo.Text), currentPrepaidCardDetail, bolCheckPrepaidOnline, strMessage) = False Then
            If strMessage <> "" Then
                MessageDialog(strMessage, GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            End If
            ' The head-office warning is shown only when the failure came from the online check.
            If bolCheckPrepaidOnline Then
                lblFooter.Text = ""
            Else
                lblFooter.Text = GetLanguageText(63, 17, "!! ไม่สามารถติดต่อกับสำนักงานใหญ่ โปรแกรมไม่อนุญาตให้จ่ายเงินได้ !!")
            End If
            ClearPrepaidCardDetailControl()
            txtPrepaidCardNo.Select()
            Exit Sub
        End If

        ' The typed or swiped text is replaced by the card's own number.
        txtPrepaidCardNo.Text = currentPrepaidCardDetail.CardNo
        txtMemberName.Text = Trim(currentPrepaidCardDetail.MemberFirstName & "  " & currentPrepaidCardDetail.MemberLastName)
        ' A card with no expiry date shows "-".
        If currentPrepaidCardDetail.CardExpireDate = Nothing Then
            txtPrepaidExpireDate.Text = "-"
        Else
            txtPrepaidExpireDate.Text = Format(currentPrepaidCardDetail.CardExpireDate, clsUtilData.StringFormat_Date)
        End If

        Dim curAmountAmount As Decimal = currentPrepaidCardDetail.CurrentPrepaidAmount
        txtCurrentPrepaidAmount.Text = Format(curAmountAmount, clsUtilData.StringFormat_Price)

        ' The proposed amount is the smaller of the bill and the balance, e.g. bill 80 with
        ' balance 50 proposes 50.
        If dclTotalHasToPay > curAmountAmount Then
            txtPayAmount.Text = Format(curAmountAmount, clsUtilData.StringFormat_Price)
        Else
            txtPayAmount.Text = Format(dclTotalHasToPay, clsUtilData.StringFormat_Price)
        End If

        ' Must run before the online check below, because it can enable submit and the check may
        ' need to disable it again.
        CalculateTotalPayPriceInControl()

        Dim bolCanUseThisPrepaid As Boolean

        ' In online-only mode a card that cannot be used online is blocked: submit and the amount
        ' box are disabled and the balance is hidden.
        If currentPrepaidCardDetail.CanOnline = False And POSPrepaidFeatureType = enuPrepaidFeatureType.Online Then
            bolCanUseThisPrepaid = False
        Else
            bolCanUseThisPrepaid = True
        End If

        If bolCanUseThisPrepaid = False Then
            xcmdSubmitPayment.Enabled = False
            txtCurrentPrepaidAmount.Text = "----"
            lblFooter.Text = GetLanguageText(63, 17, "!! ไม่สามารถติดต่อกับสำนักงานใหญ่ โปรแกรมไม่อนุญาตให้จ่ายเงินได้ !!")
            txtPayAmount.Enabled = False
        Else
            lblFooter.Text = ""
            xcmdSubmitPayment.Enabled = True
            txtPayAmount.Enabled = True
            txtPayAmount.Select()
        End If
    End Sub

#Region "  Events KeyPad  "

    Private Sub txtPrepaidCardNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrepaidCardNo.Enter
        txtTarget = txtPrepaidCardNo
    End Sub

    ''' <summary>
    ''' Used only when POSLockInputMember is on. The timer restarts when the first character
    ''' appears, or when text appears after the box was empty, as with a paste or a swipe.
    ''' </summary>
    Private Sub txtPrepaidCardNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrepaidCardNo.TextChanged
        If POSLockInputMember <= 0 Then Exit Sub

        Dim iLenCardIDPayString As Integer = Len(txtPrepaidCardNo.Text)

        If iLenCardIDPayString = 0 Then
            bolZeroLenText = True
        ElseIf iLenCardIDPayString = 1 Then
            dInputStartTime = Now
            bolZeroLenText = False
        ElseIf iLenCardIDPayString > 1 AndAlso bolZeroLenText Then
            dInputStartTime = Now
            bolZeroLenText = False
        End If
    End Sub

    ''' <summary>
    ''' On Enter, wipes the number when the timing check fails while the lock is on. Otherwise it
    ''' extracts the card number from the magnetic-reader format before the lookup.
    ''' </summary>
    Private Sub txtPrepaidCardNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrepaidCardNo.KeyPress
        If txtPrepaidCardNo.Text = "" Then Exit Sub

        If e.KeyChar = Chr(Keys.Enter) Then
            If POSLockInputMember > 0 AndAlso CheckLockKeyInputMemberTime(dInputStartTime) = False Then
                txtPrepaidCardNo.Text = ""
                txtPrepaidCardNo.Select()
                Exit Sub
            End If

            txtPrepaidCardNo.Text = pRoMiSeUtil.pRoMiSeUtil.ExtractTextFromMagneticFormat(txtPrepaidCardNo.Text, POSMagneticReaderProperty, "")
            SearchAndInsertPrepaidCardNo()
        End If
    End Sub

    ''' <summary>
    ''' The keypad Enter looks up the card or applies the amount, depending on which box is the
    ''' target.
    ''' </summary>
    Private Sub cmdKeyPadOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadOk.Click
        Select Case UCase(txtTarget.Name)
            Case UCase("txtPrepaidCardNo")
                SearchAndInsertPrepaidCardNo()
            Case UCase("txtPayAmount")
                CalculateTotalPayPriceInControl()
                ' After a valid amount, focus moves to submit so a second Enter pays.
                If txtPayAmount.Text <> "" Then
                    xcmdSubmitPayment.Select()
                End If
        End Select
    End Sub
    Private Sub cmdKeyPadClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadClear.Click
        txtTarget.Text = ""
    End Sub
    Private Sub cmdKeyPadBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyPadBack.Click
        If txtTarget.Text = "" Then Exit Sub
        ' Removes the last character; an empty box is left as is.
        txtTarget.Text = Mid(txtTarget.Text, 1, Len(txtTarget.Text) - 1)
    End Sub

    ''' <summary>
    ''' Inserting through SelectedText puts the digit at the caret and replaces any selected text.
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

#Region "  Events For txtPayAmount  "
    Private Sub txtPayAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPayAmount.Enter
        txtTarget = txtPayAmount
    End Sub

    ''' <summary>
    ''' Only digits, backspace, one decimal point and Enter reach the box; Enter applies the amount
    ''' like the keypad Enter does.
    ''' </summary>
    Private Sub txtPayAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPayAmount.KeyPress
        Select Case e.KeyChar
            Case Chr(Keys.Enter)
                CalculateTotalPayPriceInControl()
                If Me.txtPayAmount.Text <> "" Then
                    xcmdSubmitPayment.Select()
                End If
            Case "0" To "9", Chr(Keys.Back) 'Do nothing เมื่อเป็นตัวเลข
            Case "."c
                If InStr(txtPayAmount.Text, ".") > 0 Then e.Handled = True
            Case Else
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Leaving the box applies the cap and refreshes the balances, so the displays are never left
    ''' stale.
    ''' </summary>
    Private Sub txtPayAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPayAmount.Leave
        CalculateTotalPayPriceInControl()
    End Sub
    ''' <summary>
    ''' Non-numeric text is left unformatted here and becomes "0" at the next calculation.
    ''' </summary>
    Private Sub txtPayAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPayAmount.TextChanged
        If IsNumeric(txtPayAmount.Text) Then
            clsUtilData.FormatTextBoxForInsertAmount(Me.txtPayAmount)
        End If
    End Sub

#End Region

#End Region

End Class
