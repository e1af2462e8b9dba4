' Runs a modal dialog that pays part of a transaction's outstanding amount with a member's reward
' points. On Load it reads the redeem settings for the current shop and date, builds one redeem
' order line per setting row, and fills in the member from the transaction's member discount, a
' typed or swiped code, or the search dialog. The amount to pay comes either from a typed value in
' txtPayAmount or from clicks on up to four paged redeem buttons, depending on whether
' txtPayAmount is ReadOnly. Both paths recompute total points, points left and whether Submit is
' enabled. Submit validates again, writes the redeem transaction, then fills PaymentResult and
' closes; the caller reads ClickCancel and PaymentResult afterwards.
Imports PrintUtilNET
Imports POSTypeClass
Imports POSAuthorizeAndMessageModule
Imports System.Drawing
Imports pRoMiSeUtil
Imports POSDBSQLFront
Imports FrontUtil
Imports FrontCenterObjectLib
Imports clsAdjustFormAndControl
Imports ClspRoMiSeForWeb

''' <summary>
''' Holds the redeem state in currentRedeemTransaction and its RedeemOrderList, and mirrors it into
''' the textboxes after every change.
''' </summary>
Friend Class frmPayByRedeemOld

    'Main Money Info
    Private _transDetail As POSTypeClass.Data_TransactionDetail

    'Payment List
    Private _dtPayType As DataTable

    'Index Payment List
    Private _paymentIndex As Integer

    ''' <summary>
    ''' Load sets this to True and only a successful Submit sets it to False, so any other way of
    ''' closing the dialog reports a cancel.
    ''' </summary>
    Private _clickCancel As Boolean

    'Payment Result
    Private _paymentResult As PaymentDetail_Data

    ''' <summary>
    ''' Read by the caller after the dialog closes; True means PaymentResult should not be used.
    ''' </summary>
    Public ReadOnly Property ClickCancel() As Boolean
        Get
            Return _clickCancel
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing unless Submit succeeded, because it is only created after the redeem
    ''' transaction is written.
    ''' </summary>
    Public ReadOnly Property PaymentResult() As PaymentDetail_Data
        Get
            Return _paymentResult
        End Get
    End Property

    'Current Pay Detail
    Private arrayCurrentPayDetail As List(Of PaymentDetail_Data)

    ''' <summary>
    ''' Supplies the database helper and the open connection used by every query and by the point
    ''' update transaction.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Design size of the dialog; AdjustSizeByScreenResolution scales it in the constructor.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 881
    Private Const FORM_HEIGHT As Integer = 516

    ''' <summary>
    ''' One row per redeem rate, read through the RedeemID, RedeemPoint and PerPaymentAmount
    ''' columns; row 0 is the rate shown in the header boxes.
    ''' </summary>
    Private dtRedeemPaymentSetting As DataTable
    ''' <summary>
    ''' Outstanding amount of the bill. It caps the typed amount, stops further button clicks once
    ''' reached, and caps PaymentResult.PayPrice.
    ''' </summary>
    Private dclTotalPayPriceLeft As Decimal

    ''' <summary>
    ''' Textbox that receives keypad input; Nothing makes every keypad button do nothing.
    ''' </summary>
    Private txtTarget As TextBox

    ''' <summary>
    ''' Time the first character of a member code was typed, passed to the input lock check when
    ''' Enter is pressed.
    ''' </summary>
    Dim dInputStartTime As Date

    ''' <summary>
    ''' Buttons per page of redeem rates; LoadRedeemPaymentButton pages through RedeemOrderList in
    ''' steps of this size.
    ''' </summary>
    Private Const NUMBERBUTTON_OF_REDEEMPAYMENT As Integer = 4

    ''' <summary>
    ''' Only stores the inputs and lays out the form. Settings and member data are loaded later in
    ''' the Load handler. arrayPayDetail holds the payments already made on this bill, and
    ''' paymentIndex selects the pay type row in dtPayType used for limits and for the redeem lines.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable _
                    , ByVal transDetail As Data_TransactionDetail _
                    , ByVal dtPayType As DataTable _
                    , ByVal paymentIndex As Integer _
                    , ByVal totalPayPrice As Decimal _
                    , ByVal arrayPayDetail As List(Of PaymentDetail_Data))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        clsVariable = clsGlobalVariable

        SetTextInControl()

        Dim frmSize As New Size(FORM_WIDTH, FORM_HEIGHT)
        ' Scales the form and then each container so the controls keep their layout on other
        ' screen resolutions.
        Me.Size = AdjustForm.AdjustSizeByScreenResolution(frmSize)
        AdjustForm.AdjustControlByScreenResolution(Me)
        AdjustForm.AdjustControlByScreenResolution(Me.grbMemberDetail)
        AdjustForm.AdjustControlByScreenResolution(Me.pnlHeader)
        AdjustForm.AdjustControlByScreenResolution(Me.pnlKeyPad)

        _transDetail = transDetail

        _paymentIndex = paymentIndex

        _dtPayType = dtPayType

        arrayCurrentPayDetail = arrayPayDetail

        dclTotalPayPriceLeft = totalPayPrice

        ' With the PontaAPI reward system the member search button is hidden; the member code box
        ' is also disabled in Load.
        If clsUtilData.POSThirdPartyRewardSystem = RewardPoint3rdParty.PontaAPI Then
            Me.xcmdSearchMember.Visible = False
        Else
            Me.xcmdSubmitPayment.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Each caption is looked up by group and id, with the literal used when no translation exists;
    ''' keypad captions are fixed.
    ''' </summary>
    Private Sub SetTextInControl()

        Me.lblHeader.Text = POSLanguageFunction.GetLanguageText(45, 40, "จ่ายเงินจากแต้มสะสม")
        Me.grbMemberDetail.Text = POSLanguageFunction.GetLanguageText(45, 2, "ระบุข้อมูลสมาชิก")
        Me.lblMemberCode.Text = POSLanguageFunction.GetLanguageText(45, 3, "รหัสสมาชิก :")
        Me.lblMemberName.Text = POSLanguageFunction.GetLanguageText(45, 4, "ชื่อนามสกุล :")
        Me.lblMemberExpireDate.Text = POSLanguageFunction.GetLanguageText(45, 7, "วันหมดอายุ :")
        Me.lblCurrentRewardPoint.Text = POSLanguageFunction.GetLanguageText(45, 8, "แต้มสะสม :")

        Me.lblTotalRedeemPoint.Text = POSLanguageFunction.GetLanguageText(45, 9, "จำนวนแต้มที่ใช้แลกทั้งหมด")
        Me.lbAfterRedeemPoint.Text = POSLanguageFunction.GetLanguageText(45, 10, "จำนวนแต้มสะสมคงเหลือ")
        Me.xcmdSearchMember.Text = POSLanguageFunction.GetLanguageText(45, 12, "ค้นหาสมาชิก")
        Me.xcmdSubmitPayment.Text = POSLanguageFunction.GetLanguageText(45, 34, "ตกลง")
        Me.xcmdClose.Text = POSLanguageFunction.GetLanguageText(45, 35, "ยกเลิก")

        Me.lblPointPerUnit.Text = POSLanguageFunction.GetLanguageText(45, 36, "จำนวนแต้มที่ใช้")
        Me.lblPerPaymentAmount.Text = POSLanguageFunction.GetLanguageText(45, 37, "ต่อจำนวนเงิน")
        Me.lblTotalPayPrice.Text = POSLanguageFunction.GetLanguageText(45, 38, "จำนวนเงินที่ต้องจ่าย")
        Me.lblPayAmount.Text = POSLanguageFunction.GetLanguageText(45, 39, "จำนวนเงินที่จ่าย :")
        Me.xcmdClearPayment.Text = POSLanguageFunction.GetLanguageText(45, 45, "เคลียร์")

        ' The footer starts blank and is later used for the warning shown when a member cannot
        ' redeem offline.
        Me.lblFooter.Text = ""

        Me.cmdKeyPadOne.Text = "1"
        Me.cmdKeyPadTwo.Text = "2"
        Me.cmdKeyPadThree.Text = "3"
        Me.cmdKeyPadFour.Text = "4"

        Me.cmdKeyPadFive.Text = "5"
        Me.cmdKeyPadSix.Text = "6"
        Me.cmdKeyPadSeven.Text = "7"
        Me.cmdKeyPadEight.Text = "8"

        Me.cmdKeyPadNine.Text = "9"
        Me.cmdKeyPadZero.Text = "0"
        Me.cmdKeyPadClear.Text = "C"
        Me.cmdKeyPadBack.Text = "<<"
        Me.cmdKeyPadOk.Text = "Enter"

        Me.Text = POSLanguageFunction.GetLanguageText(45, 40, "จ่ายเงินจากแต้มสะสม")

    End Sub

    ''' <summary>
    ''' Current redeem draft: member, points before and after, total points, paid amount and one
    ''' order line per rate. Load creates it, and InitialRedeemPaymentSetting replaces it when the
    ''' settings are valid.
    ''' </summary>
    Private currentRedeemTransaction As RedeemOrderTransaction_Data


    ''' <summary>
    ''' Loads the rates valid for the current date and shop and turns each into an empty order line.
    ''' On any failure it shows a message and returns early, so the transaction keeps no lines and
    ''' the buttons are not loaded.
    ''' </summary>
    Private Sub InitialRedeemPaymentSetting()

        dtRedeemPaymentSetting = RewardRedeemPointMySQL.GetRedeemPointSettingForPayment(clsVariable.POSDBUtil, clsVariable.POSConn, pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(clsUtilData.POSCurrentDate), clsUtilData.POSShopID)

        ' No setting rows means redeeming is not configured for today at this shop.
        If dtRedeemPaymentSetting.Rows.Count = 0 Then
            POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(45, 42, "ไม่พบการตั้งค่าในการจ่ายเงินจากแต้มสะสม กรุณาตรวจสอบการตั้งค่าก่อน"), POSLanguageFunction.GetLanguageText(45, 41, "ไม่พบการตั้งค่า"), MessageBoxIcon.Exclamation)
            Return
        Else
            ' The settings are rejected when either RedeemPoint or PerPaymentAmount is zero
            ' or less.
            If (dtRedeemPaymentSetting.Rows(0)("RedeemPoint") <= 0) Or (dtRedeemPaymentSetting.Rows(0)("PerPaymentAmount") <= 0) Then
                ' Only row 0 is checked. A zero or negative rate would make the unit division in
                ' CalculateTotalRedeemPointFromInputTextBox fail.
                POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(45, 42, "ไม่พบการตั้งค่าในการจ่ายเงินจากแต้มสะสม กรุณาตรวจสอบการตั้งค่าก่อน"), POSLanguageFunction.GetLanguageText(45, 41, "ไม่พบการตั้งค่า"), MessageBoxIcon.Exclamation)
                Return
            End If
        End If

        ' Replaces the object created in Load. This runs before InsertMemberDetail, so member data
        ' is written into this new object and not lost.
        Me.currentRedeemTransaction = New RedeemOrderTransaction_Data()
        With Me.currentRedeemTransaction
            .PayForTransactionID = Me._transDetail.TransactionID
            .PayForComputerID = Me._transDetail.ComputerID
        End With

        ' Order detail ids are taken from the empty list and then increase by one per line, so ids
        ' within this transaction are unique.
        Dim iOrderDetailID As Integer = RedeemOrderDetail_Data.GetNewOrderDetailID(currentRedeemTransaction.RedeemOrderList)
        For index As Integer = 0 To dtRedeemPaymentSetting.Rows.Count - 1
            ' Each line records the chosen pay type's DisplayName and PayTypeID and the row's
            ' RedeemID, RedeemPoint and PerPaymentAmount. The remaining numeric arguments start at
            ' zero, so no amount is paid until the user enters one.
            Me.currentRedeemTransaction.RedeemOrderList.Add(RedeemOrderDetail_Data.NewRedeemPaymentDetail(iOrderDetailID, dtRedeemPaymentSetting.Rows(index)("RedeemID"), _dtPayType.Rows(_paymentIndex)("DisplayName"), _dtPayType.Rows(_paymentIndex)("PayTypeID"), 0, dtRedeemPaymentSetting.Rows(index)("RedeemPoint"), dtRedeemPaymentSetting.Rows(index)("PerPaymentAmount"), 0, 0, 0))
            iOrderDetailID += 1
        Next

        txtPointPerUnit.Text = Format(dtRedeemPaymentSetting.Rows(0)("RedeemPoint"), clsUtilData.StringFormat_Amount)
        txtPerPaymentAmount.Text = Format(dtRedeemPaymentSetting.Rows(0)("PerPaymentAmount"), clsUtilData.StringFormat_Amount)

        LoadRedeemPaymentButton(0)

    End Sub


    ''' <summary>
    ''' Blanks the member and point boxes and disables Submit, so no payment can be submitted
    ''' without a member.
    ''' </summary>
    Private Sub ClearRedeemMemberDetailControl()

        txtMemberCode.Text = ""
        txtMemberName.Text = ""
        txtMemberExpireDate.Text = ""
        txtCurrentRewardPoint.Text = ""
        txtAfterRedeemPoint.Text = ""
        txtTotalRedeemPoint.Text = ""
        Me.xcmdSubmitPayment.Enabled = False

    End Sub


    ''' <summary>
    ''' Runs in order: numeric check, per pay type limit, optional online point sync, recalculation,
    ''' point balance, overpay confirmation. Any failure shows a message and returns False, so
    ''' Submit does nothing.
    ''' </summary>
    Private Function CheckValidRedeemPayment() As Boolean

        'ตรวจสอบว่าข้อมูลที่ป้อนเป็นตัวเลขหรือเปล่า
        If Not IsNumeric(txtPayAmount.Text) Then
            POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(18, 27, "ข้อมูลที่ป้อนต้องเป็นชนิดตัวเลขเท่านั้น"), POSLanguageFunction.GetLanguageText(18, 25, "เกิดข้อผิดพลาด"), _
                                                MessageBoxIcon.Exclamation)
            txtPayAmount.Select()
            Return False
        End If

        ' A MaximumCanPayPrice above zero limits how much this pay type may cover on one bill;
        ' zero means no limit.
        If _dtPayType.Rows(_paymentIndex).Item("MaximumCanPayPrice") > 0 Then

            Dim currentPayPrice As Decimal = 0

            ' When NotCheckSamePaymentDetail is 0, earlier payments of the same PayTypeID count
            ' toward the limit. For example, with a limit of 500 and 300 already paid, typing 250
            ' gives 550 and is rejected.
            If _dtPayType.Rows(_paymentIndex).Item("NotCheckSamePaymentDetail") = 0 Then
                For Each curpaydetail As PaymentDetail_Data In arrayCurrentPayDetail
                    If curpaydetail.PayTypeID = _dtPayType.Rows(_paymentIndex).Item("PayTypeID") Then
                        currentPayPrice += curpaydetail.PayPrice
                    End If
                Next
            End If

            'ถ้ามีการจำกักจัดจ่ายชนิดการชำระเงินแบบนี้ ต้องตรวจสอบว่าจ่ายเกินหรือไม่
            currentPayPrice += CDec(txtPayAmount.Text)

            If currentPayPrice > _dtPayType.Rows(_paymentIndex).Item("MaximumCanPayPrice") Then
                POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(18, 51, "โปรแกรมอนุญาตให้จ่ายเงินชนิดนี้ได้ไม่เกิน") & " " & Format(_dtPayType.Rows(_paymentIndex).Item("MaximumCanPayPrice"), clsUtilData.StringFormat_Price), POSLanguageFunction.GetLanguageText(20, 20, "เกิดข้อผิดพลาด"), MessageBoxIcon.Exclamation)
                Return False
            End If

        End If

        '* ถ้าจำเป็นต้อง Check Member with online ให้ Check ก่อนว่าสามารถออก Online ไปเช็คด้านนอกได้ไหม ถ้าไม่ได้ให้ alert ว่าไม่ได้ อนุญาตให้ทำการแลกแต้ม
        '* ถ้า Online แล้วแต้มในเครื่องไม่เท่ากับแต้มใน Online ให้ Update DB Local
        If clsUtilData.POSShopProperty.Item("HasRedeemFeature") = 2 Then

            ' With HasRedeemFeature set to 2, the member's point total is fetched online before
            ' redeeming, and the payment is blocked when the service call fails.
            Dim memberPointData As New ClspRoMiSeForWeb.WSV6.SummaryPoint_Data
            Dim msg As String = ""

            If Not CallWebservice.SummaryPoint(Me.currentRedeemTransaction.MemberID, memberPointData, msg) Then
                POSFrontAuthorizeAndMessage.MessageDialog(msg, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                Return False
            Else
                ' A different online total is written to the local summary in its own database
                ' transaction. The in-memory before-points are then replaced, so the balance check
                ' below uses the online figure.
                If Me.currentRedeemTransaction.BeforeRewardPoint <> memberPointData.TotalPoint Then
                    'ทำการ Update ข้อมูล Point ใหม่ที่ DB Local และหน้าจอแสดงผล
                    Dim T As MySql.Data.MySqlClient.MySqlTransaction = clsVariable.POSConn.BeginTransaction()
                    Try
                        ' The final True argument and the online update time are passed through to
                        ' the local summary write as they come from the service.
                        RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(clsVariable.POSDBUtil, clsVariable.POSConn, T, memberPointData.TotalPoint, memberPointData.MemberID, pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(memberPointData.UpdatePoint), True)
                        T.Commit()
                    Catch ex As Exception
                        ' Undoes the partial write and blocks the payment so the stale local total
                        ' is not used.
                        T.Rollback()
                        POSFrontAuthorizeAndMessage.MessageDialog(ex.ToString, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Error)
                        Return False
                    End Try

                    Me.currentRedeemTransaction.BeforeRewardPoint = memberPointData.TotalPoint
                    Me.txtCurrentRewardPoint.Text = Format(Me.currentRedeemTransaction.BeforeRewardPoint, clsUtilData.StringFormat_Amount)

                End If
            End If

        End If

        ' Recomputes totals in the active input mode so AfterRewardPoint reflects any
        ' before-points just refreshed from the service.
        If Not Me.txtPayAmount.ReadOnly Then
            CalculateTotalRedeemPointFromInputTextBox(True)
        Else
            CalculateTotalRedeemPointFromRedeemPaymentButton()
        End If


        'จำนวนแต้มที่ใช้ แลกรวมกัน แล้ว Balance ออกมาเป็นลบ ไม่ได้ = จำนวนแต้มสะสม ไม่เพียงพอ
        If Me.currentRedeemTransaction.AfterRewardPoint < 0 Then
            ' A negative after-redeem balance means the member lacks the points for this amount.
            POSFrontAuthorizeAndMessage.MessageDialog(POSLanguageFunction.GetLanguageText(45, 46, "จำนวนแต้มสะสมไม่เพียงพอกับจำนวนเงินที่ป้อน"), POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If

        ' The typed path already caps the amount, so this mainly fires in button mode. With 150
        ' left and a 100 step, two clicks give 200, and the user must confirm overpaying.
        If CDec(txtPayAmount.Text) > CDec(txtTotalPayPriceLeft.Text) Then
            If POSFrontAuthorizeAndMessage.ConfirmDialog(POSLanguageFunction.GetLanguageText(45, 47, "จำนวนเงินที่จ่ายจากแต้มสะสมมีค่ามากกว่าจำนวนเงินที่ต้องจ่ายของใบเสร็จ คุณยังต้องการจ่ายด้วยเงินจำนวนนี้หรือไม่"), POSLanguageFunction.GetLanguageText(45, 48, "ยืนยันการจ่ายเงิน")) = DialogResult.No Then
                Return False
            End If
        End If

        ' Keeps the after-points box numeric in case formatting left it non-numeric.
        If Not IsNumeric(txtAfterRedeemPoint.Text) Then txtAfterRedeemPoint.Text = "0"

        Return True

    End Function


    ''' <summary>
    ''' Validates, saves the redeem transaction and hands the result back to the caller through
    ''' PaymentResult.
    ''' </summary>
    Private Sub xcmdSubmitPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSubmitPayment.Click

        If Not CheckValidRedeemPayment() Then Return

        'Remove NoPay record
        Dim i As Integer = 0
        Dim orderDetail As RedeemOrderDetail_Data

        ' The loop bound is fixed when the loop starts, so after a RemoveAt the index is stepped
        ' back and the check below exits once the list has shrunk. For amounts [0, 5, 0], the
        ' first and last lines are removed and [5] remains.
        For i = 0 To currentRedeemTransaction.RedeemOrderList.Count - 1

            If i >= currentRedeemTransaction.RedeemOrderList.Count Then Exit For

            orderDetail = currentRedeemTransaction.RedeemOrderList.Item(i)
            If orderDetail.Amount = 0 Then
                currentRedeemTransaction.RedeemOrderList.RemoveAt(i)
                i = i - 1
            End If
        Next

        Dim currentRedeemPointDate As Date
        Dim outMessage As String = ""
        ' On failure the dialog stays open with the service message and PaymentResult stays
        ' Nothing.
        If Not RewardRedeemModule.AddRedeemTransactionToDB(clsVariable, Me.currentRedeemTransaction, "", 1, True, currentRedeemPointDate, outMessage) Then
            POSFrontAuthorizeAndMessage.MessageDialog(outMessage, "Error", MessageBoxIcon.Exclamation)
            Return
        End If

        _paymentResult = New PaymentDetail_Data

        ' After removal the first remaining line supplies the RedeemID and rate copied into the
        ' result.
        orderDetail = Me.currentRedeemTransaction.RedeemOrderList(0)

        ' The bill is never credited more than its outstanding amount. Redeeming 200 against 150
        ' left gives a PayPrice of 150.
        If Me.currentRedeemTransaction.PaymentAmount > Me.dclTotalPayPriceLeft Then
            Me._paymentResult.PayPrice = Me.dclTotalPayPriceLeft
        Else
            Me._paymentResult.PayPrice = Me.currentRedeemTransaction.PaymentAmount
        End If

        Me._paymentResult.RedeemID = orderDetail.RedeemID
        Me._paymentResult.RedeemPoint = Me.currentRedeemTransaction.TotalRedeemPoint
        ' Recomputed here from the before-points and total points rather than read from the
        ' after-points box.
        Me._paymentResult.AfterRedeemPoint = Me.currentRedeemTransaction.BeforeRewardPoint - Me.currentRedeemTransaction.TotalRedeemPoint
        Me._paymentResult.RedeemPointPerUnit = orderDetail.PointPerUnit
        Me._paymentResult.RedeemPointPerPaymentAmount = orderDetail.PointPerPaymentAmount
        Me._paymentResult.RedeemMemberID = Me.currentRedeemTransaction.MemberID
        Me._paymentResult.RedeemTransactionID = Me.currentRedeemTransaction.TransactionID
        Me._paymentResult.RedeemComputerID = Me.currentRedeemTransaction.ComputerID
        ' The member name set by InsertMemberDetail is recorded as the payer.
        Me._paymentResult.PaidBy = Me.currentRedeemTransaction.MemberName

        ' Marks the dialog as completed so the caller uses PaymentResult.
        Me._clickCancel = False

        Me.Close()

    End Sub

    Private Sub CalculateTotalRedeemPointFromInputTextBox(ByVal isAtSubmitPayment As Boolean)

        Dim orderDetail As RedeemOrderDetail_Data = Me.currentRedeemTransaction.RedeemOrderList(0)

        ' จำนวนเงินที่ต้องป้อน*ครั้ง 
        Dim totalNumberOfAmount As Decimal = 0 ' = totalAmount / PointPerPaymentAmount

        Dim totalAmount As Decimal
        Dim totalRedeemPoint As Decimal

        ' Blank or non-numeric input counts as zero, so Submit ends up disabled below.
        If Not IsNumeric(txtPayAmount.Text) Then
            totalAmount = 0
            totalNumberOfAmount = 0
        Else
            totalAmount = CDec(txtPayAmount.Text)

            ' The amount is capped at what is left on the bill, and the box is rewritten to show
            ' the cap.
            If totalAmount > Me.dclTotalPayPriceLeft Then
                totalAmount = Me.dclTotalPayPriceLeft
                txtPayAmount.Text = Format(Me.dclTotalPayPriceLeft, clsUtilData.StringFormat_Price)
            End If

            ' Both values are converted to whole numbers before the integer division; the
            ' remainder test below uses the decimal amount.
            totalNumberOfAmount = System.Convert.ToInt64(totalAmount) \ System.Convert.ToInt64(orderDetail.PointPerPaymentAmount)

            If (totalAmount Mod orderDetail.PointPerPaymentAmount <> 0) Then
                totalNumberOfAmount += 1
            End If

        End If

        totalRedeemPoint = totalNumberOfAmount * orderDetail.PointPerUnit

        orderDetail.PaymentAmount = totalAmount

        orderDetail.Amount = totalNumberOfAmount

        currentRedeemTransaction.TotalRedeemPoint = orderDetail.PointPerUnit * totalNumberOfAmount

        ' Negative when the member's points cannot cover the amount; CheckValidRedeemPayment
        ' rejects that case.
        currentRedeemTransaction.AfterRewardPoint = Me.currentRedeemTransaction.BeforeRewardPoint - Me.currentRedeemTransaction.TotalRedeemPoint

        'Update Amout Of Control
        currentRedeemTransaction.PaymentAmount = orderDetail.PaymentAmount

        txtTotalRedeemPoint.Text = Format(currentRedeemTransaction.TotalRedeemPoint, clsUtilData.StringFormat_Amount)
        txtAfterRedeemPoint.Text = Format(currentRedeemTransaction.AfterRewardPoint, clsUtilData.StringFormat_Amount)

        ' แต้มที่เหลือไม่ติดลบ อนุญาตให้ Submit ได้
        If currentRedeemTransaction.AfterRewardPoint >= 0 Then
            Me.xcmdSubmitPayment.Enabled = True
        Else
            Me.xcmdSubmitPayment.Enabled = False
        End If

        'ถ้าเป็นการกดเลือกจำนวนแต้มที่ใช้ (ไม่ใช่ จำนวนเงิน) ต้องทำให้ ปุ่ม Submit Enabled
        If totalAmount = 0 Then
            ' A zero amount disables Submit even when the points balance is fine.
            Me.xcmdSubmitPayment.Enabled = False
        End If

    End Sub


    ''' <summary>
    ''' Leaves PaymentResult unset and reports a cancel to the caller.
    ''' </summary>
    Private Sub xcmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        Me._clickCancel = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Order matters: the amount box, an empty transaction, the settings and lines, cleared member
    ''' boxes, then the optional member prefill that needs the lines.
    ''' </summary>
    Private Sub frmPayByRedeemOld_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Default result, so closing the window without Submit counts as cancel.
        Me._clickCancel = True

        Me.txtTotalPayPriceLeft.Text = Format(Me.dclTotalPayPriceLeft, clsUtilData.StringFormat_Price)

        ' Gives later steps a valid object even when InitialRedeemPaymentSetting returns early
        ' because settings are missing.
        currentRedeemTransaction = New RedeemOrderTransaction_Data()

        InitialRedeemPaymentSetting()

        ' Disables Submit until a member is loaded.
        ClearRedeemMemberDetailControl()

        ' The keypad types into the member code box first.
        Me.txtTarget = Me.txtMemberCode
        Me.txtMemberCode.Select()

        ' A member attached to the transaction as a discount is loaded automatically, so the
        ' cashier does not have to search.
        If Me._transDetail.TransactionDiscountDetail.MemberDiscountID <> 0 Then

            Dim aDtMember As DataTable = POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, Me._transDetail.TransactionDiscountDetail.MemberDiscountID)
            If aDtMember.Rows.Count <> 0 Then InsertMemberDetail(aDtMember)

        End If

        ' With PontaAPI the member code cannot be edited and the keypad is detached by clearing
        ' the target.
        If clsUtilData.POSThirdPartyRewardSystem = RewardPoint3rdParty.PontaAPI Then
            Me.txtMemberCode.Enabled = False
            Me.txtTarget = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Lets the cashier pick a member in the search dialog, then reloads that member's full
    ''' details.
    ''' </summary>
    Private Sub xcmdSearchMember_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSearchMember.Click

        Dim memberInfo As New clsMemberInfo

        Dim FrmSearchMember As New FormSearchMember(clsVariable.POSConn, clsVariable.POSDBUtil, clsUtilData.POSShopID, False)
        ' Cancelling the search leaves the current member and totals unchanged.
        If FrmSearchMember.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            FrmSearchMember.Dispose()
            Return
        End If

        memberInfo = FrmSearchMember.xOutMemberInfo
        FrmSearchMember.Dispose()
        txtMemberName.Text = memberInfo.szMemberFullName
        txtMemberCode.Text = memberInfo.szMemberCode

        ' Details are reloaded by member id so InsertMemberDetail gets the same table shape as the
        ' code search.
        Dim dtMember As DataTable = POSDBSQLFront.POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, memberInfo.iMemberID)

        InsertMemberDetail(dtMember)

    End Sub

    ''' <summary>
    ''' Loads the member's points into the transaction and boxes, decides whether redeeming is
    ''' allowed, and recalculates totals in the active input mode.
    ''' </summary>
    Private Sub InsertMemberDetail(ByVal dtMemberDetail As DataTable)

        Dim memberPointData As MemberPoint_Data = RewardRedeemModule.GetMemberPointData(clsVariable, dtMemberDetail)
        currentRedeemTransaction.BeforeRewardPoint = memberPointData.CurrentPoint
        txtCurrentRewardPoint.Text = Format(currentRedeemTransaction.BeforeRewardPoint, clsUtilData.StringFormat_Amount)
        currentRedeemTransaction.MemberID = memberPointData.MemberID
        Me.txtMemberName.Text = memberPointData.MemberFirstName & "  " & memberPointData.MemberLastName
        Me.txtMemberCode.Text = memberPointData.MemberCode

        ' Date.MinValue marks a member with no expiry date, which is shown blank.
        If memberPointData.MemberExpireDate <> Date.MinValue Then
            Me.txtMemberExpireDate.Text = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(memberPointData.MemberExpireDate, clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        Else
            Me.txtMemberExpireDate.Text = ""
        End If

        ' Code and name are taken from the boxes just filled; the name later becomes PaidBy on the
        ' result.
        currentRedeemTransaction.MemberCode = txtMemberCode.Text
        currentRedeemTransaction.MemberName = txtMemberName.Text

        Dim canRedeem As Boolean
        ' For reward system value 1 the member must be reachable online. Otherwise online is
        ' required only when HasRedeemFeature is 2.
        Select Case clsUtilData.POSThirdPartyRewardSystem
            Case 1 ' Ponta
                If Not memberPointData.CanOnline Then
                    canRedeem = False
                Else
                    canRedeem = True
                End If
            Case Else
                If Not memberPointData.CanOnline And clsUtilData.POSShopProperty.Item("HasRedeemFeature") = 2 Then
                    canRedeem = False
                Else
                    canRedeem = True
                End If
        End Select

        If Not canRedeem Then
            'กรณีที่ Online ไม่ได้ ปิด ปุ่ม Submit Payment
            Me.xcmdSubmitPayment.Enabled = False
            ' Zeroing the before-points makes any positive amount give a negative balance, so the
            ' recalculation below keeps Submit disabled.
            Me.txtCurrentRewardPoint.Text = "----"
            currentRedeemTransaction.BeforeRewardPoint = 0
            lblFooter.Text = POSLanguageFunction.GetLanguageText(45, 43, "!! ไม่สามารถติดต่อกับสำนักงานใหญ่ โปรแกรมไม่อนุญาตให้แลกแต้มได้ !!")
        Else
            lblFooter.Text = ""
            Me.xcmdSubmitPayment.Enabled = True
        End If

        '* ถ้าจ่ายเงินแบบพิมพ์จำนวนเงินเอง ให้ Run Coding Function Input หรือถ้าจ่ายด้วยปุ่ม ให้ Run Coding อีก Function หนึ่ง
        If Me.txtPayAmount.ReadOnly Then
            ' Button mode recalculates from the per-line values already clicked and moves focus to
            ' the first rate button.
            CalculateTotalRedeemPointFromRedeemPaymentButton()
            Me.xcmdRedeemPayment1.Select()
        Else
            ' Typed mode recalculates from the current text and moves focus to the amount box.
            CalculateTotalRedeemPointFromInputTextBox(False)
            txtPayAmount.Select()
        End If

    End Sub


    ''' <summary>
    ''' Points the keypad at the member code box whenever it gains focus.
    ''' </summary>
    Private Sub txtMemberCode_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemberCode.Enter
        Me.txtTarget = Me.txtMemberCode
    End Sub

    ''' <summary>
    ''' When input locking is on, timing starts at the first character, and Enter checks the time
    ''' taken.
    ''' </summary>
    Private Sub txtMemberCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemberCode.TextChanged
        If clsUtilData.POSLockInputMember > 0 Then
            If Len(Me.txtMemberCode.Text) = 1 Then dInputStartTime = Now
        End If
    End Sub

    ''' <summary>
    ''' Enter in a non-empty member code box starts a member search.
    ''' </summary>
    Private Sub txtMemberCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMemberCode.KeyPress

        If Me.txtMemberCode.Text = "" Then Return

        If e.KeyChar = ChrW(Keys.Enter) Then

            If clsUtilData.POSLockInputMember > 0 Then
                ' When the lock check fails, the typed code is discarded and the cashier must
                ' enter it again.
                If Not POSFrontAuthorizeAndMessage.CheckLockKeyInputMemberTime(dInputStartTime) Then
                    Me.txtMemberCode.Text = ""
                    Me.txtMemberCode.Select()
                    Return
                End If
            End If

            ' Strips card-reader framing from a swiped code before searching.
            Me.txtMemberCode.Text = pRoMiSeUtil.pRoMiSeUtil.ExtractTextFromMagneticFormat(Me.txtMemberCode.Text)
            SearchMemberFromCode()
        End If

    End Sub


    ''' <summary>
    ''' Searches by the trimmed code. A miss clears the member boxes and disables Submit; a hit
    ''' loads the member.
    ''' </summary>
    Private Sub SearchMemberFromCode()

        Dim dtMember As New DataTable

        If Not RewardRedeemModule.SearchMemberAndRewardPointFromCode(clsVariable, Trim(Me.txtMemberCode.Text), dtMember) Then
            ClearRedeemMemberDetailControl()
        Else
            InsertMemberDetail(dtMember)
        End If

    End Sub

    ''' <summary>
    ''' The keypad Enter acts on whichever box is the current target, compared by control name
    ''' without regard to case.
    ''' </summary>
    Private Sub cmdKeyPadOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadOk.Click
        If Me.txtTarget Is Nothing Then Return
        Select Case UCase(Me.txtTarget.Name)
            Case UCase("txtPayAmount")
                CalculateTotalRedeemPointFromInputTextBox(False)
            Case UCase("txtMemberCode")
                SearchMemberFromCode()
        End Select
    End Sub

    ''' <summary>
    ''' Empties the target box.
    ''' </summary>
    Private Sub cmdKeyPadClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadClear.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.Text = ""
    End Sub

    ''' <summary>
    ''' Removes the last character of the target box, wherever the caret is.
    ''' </summary>
    Private Sub cmdKeyPadBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadBack.Click
        If Me.txtTarget Is Nothing Then Return
        If Me.txtTarget.Text <> "" Then
            Me.txtTarget.Text = Mid(Me.txtTarget.Text, 1, Len(Me.txtTarget.Text) - 1)
        End If
    End Sub

    ''' <summary>
    ''' Each digit replaces the current selection, or inserts at the caret, in the target box.
    ''' </summary>
    Private Sub cmdKeyPadZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadZero.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.SelectedText = "0"
    End Sub

    ''' <summary>
    ''' Same insert rule as the zero key, for the digit 1.
    ''' </summary>
    Private Sub cmdKeyPadOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadOne.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.SelectedText = "1"
    End Sub

    ''' <summary>
    ''' Same insert rule, for the digit 2.
    ''' </summary>
    Private Sub cmdKeyPadTwo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadTwo.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.SelectedText = "2"
    End Sub

    ''' <summary>
    ''' Same insert rule, for the digit 3.
    ''' </summary>
    Private Sub cmdKeyPadThree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadThree.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.SelectedText = "3"
    End Sub

    ''' <summary>
    ''' Same insert rule, for the digit 4.
    ''' </summary>
    Private Sub cmdKeyPadFour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadFour.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.SelectedText = "4"
    End Sub

    ''' <summary>
    ''' Same insert rule, for the digit 5.
    ''' </summary>
    Private Sub cmdKeyPadFive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadFive.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.SelectedText = "5"
    End Sub

    ''' <summary>
    ''' Same insert rule, for the digit 6.
    ''' </summary>
    Private Sub cmdKeyPadSix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadSix.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.SelectedText = "6"
    End Sub

    ''' <summary>
    ''' Same insert rule, for the digit 7.
    ''' </summary>
    Private Sub cmdKeyPadSeven_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadSeven.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.SelectedText = "7"
    End Sub

    ''' <summary>
    ''' Same insert rule, for the digit 8.
    ''' </summary>
    Private Sub cmdKeyPadEight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadEight.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.SelectedText = "8"
    End Sub

    ''' <summary>
    ''' Same insert rule, for the digit 9.
    ''' </summary>
    Private Sub cmdKeyPadNine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadNine.Click
        If Me.txtTarget Is Nothing Then Return
        Me.txtTarget.SelectedText = "9"
    End Sub

    ''' <summary>
    ''' In button mode the amount box is display only, so the keypad keeps its previous target.
    ''' </summary>
    Private Sub txtPayAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPayAmount.Enter
        If Me.txtPayAmount.ReadOnly = False Then
            Me.txtTarget = Me.txtPayAmount
        End If
    End Sub

    ''' <summary>
    ''' Lets only digits, backspace, one decimal point and Enter reach the box; every other key is
    ''' swallowed.
    ''' </summary>
    Private Sub txtPayAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPayAmount.KeyPress

        Select Case e.KeyChar

            Case ChrW(Keys.Enter)

                If Me.txtPayAmount.ReadOnly = False Then
                    ' Enter recalculates and moves focus to Submit so a second Enter can submit.
                    CalculateTotalRedeemPointFromInputTextBox(False)
                    Me.xcmdSubmitPayment.Select()
                End If

            Case "0"c To "9"c
            Case ChrW(Keys.Back)

            Case "."c

                ' A second decimal point is rejected so the text stays numeric.
                If InStr(sender.Text, ".") > 0 Then
                    e.Handled = True
                End If

            Case Else
                e.Handled = True

        End Select

    End Sub

    ''' <summary>
    ''' Leaving the box recalculates, so the totals match the text even without pressing Enter.
    ''' </summary>
    Private Sub txtPayAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPayAmount.Leave
        If Me.txtPayAmount.ReadOnly = False Then CalculateTotalRedeemPointFromInputTextBox(False)
    End Sub


    Private Sub LoadRedeemPaymentButton(ByVal startIndex As Integer)

        Dim haveNextIndex As Boolean = False

        If startIndex > 0 Then
            Me.xcmdPreviousRedeemPayment.Enabled = True
            Me.xcmdPreviousRedeemPayment.Tag = startIndex - NUMBERBUTTON_OF_REDEEMPAYMENT
        Else
            Me.xcmdPreviousRedeemPayment.Enabled = False
        End If

        Dim i As Integer = 1
        ' Later buttons are reached with GetNextControl, so the group box tab order must run
        ' through the rate buttons 1 to 4.
        Dim xcmdRedeemPayment As MyXPButton.MyXPButton = Me.xcmdRedeemPayment1
        Dim j As Integer = 0
        Dim orderDetail As RedeemOrderDetail_Data

        For j = startIndex To currentRedeemTransaction.RedeemOrderList.Count - 1

            ' Reaching a fifth line means another page exists, and j is where it starts.
            If i > NUMBERBUTTON_OF_REDEEMPAYMENT Then
                If j < currentRedeemTransaction.RedeemOrderList.Count Then
                    haveNextIndex = True
                Else
                    haveNextIndex = False
                End If
                Exit For
            End If

            xcmdRedeemPayment.Enabled = True
            xcmdRedeemPayment.Tag = j

            orderDetail = currentRedeemTransaction.RedeemOrderList(j)
            ' Caption shows amount per step, then points per step, such as 100/10 pt.
            xcmdRedeemPayment.Text = Format(orderDetail.PointPerPaymentAmount, clsUtilData.StringFormat_Amount) & "/" & Format(orderDetail.PointPerUnit, clsUtilData.StringFormat_Amount) & " pt."

            xcmdRedeemPayment.BackColor = clsBtnColor.clItem
            xcmdRedeemPayment.Enabled = True

            xcmdRedeemPayment = Me.grbRedeemPayment.GetNextControl(xcmdRedeemPayment, True)
            i += 1
        Next

        If haveNextIndex Then
            Me.xcmdNextRedeemPayment.Enabled = True
            Me.xcmdNextRedeemPayment.Tag = j
        Else
            Me.xcmdNextRedeemPayment.Enabled = False

            ' Buttons left unused on the last page are cleared and disabled so stale lines cannot
            ' be clicked.
            For j = i To NUMBERBUTTON_OF_REDEEMPAYMENT
                xcmdRedeemPayment.Text = ""
                xcmdRedeemPayment.Image = Nothing
                xcmdRedeemPayment.Enabled = False
                xcmdRedeemPayment.BackColor = clsBtnColor.clItem
                xcmdRedeemPayment.Tag = -1
                xcmdRedeemPayment = Me.grbRedeemPayment.GetNextControl(xcmdRedeemPayment, True)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Each click adds one step of the clicked rate to that line. Clicks stop once the paid total
    ''' reaches the outstanding amount, though the last click may overshoot it.
    ''' </summary>
    Private Sub xcmdRedeemPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdRedeemPayment1.Click, xcmdRedeemPayment2.Click, xcmdRedeemPayment3.Click, xcmdRedeemPayment4.Click

        If Me.currentRedeemTransaction.PaymentAmount >= Me.dclTotalPayPriceLeft Then
            Return
        End If

        Dim orderDetail As RedeemOrderDetail_Data = currentRedeemTransaction.RedeemOrderList(sender.Tag)

        ' In this path Amount accumulates points, adding PointPerUnit per click, and the
        ' recalculation sums it as points.
        orderDetail.PaymentAmount += orderDetail.PointPerPaymentAmount
        orderDetail.Amount += orderDetail.PointPerUnit

        CalculateTotalRedeemPointFromRedeemPaymentButton()

    End Sub


    ''' <summary>
    ''' Button-mode totals: sums points and amounts over every line, updates the boxes, and enables
    ''' Submit only for a positive amount with a non-negative balance.
    ''' </summary>
    Private Sub CalculateTotalRedeemPointFromRedeemPaymentButton()

        Dim totalRedeemPoint As Decimal = 0
        Dim totalAmount As Decimal = 0

        For Each orderDetail As RedeemOrderDetail_Data In currentRedeemTransaction.RedeemOrderList
            totalRedeemPoint += orderDetail.Amount
            totalAmount += orderDetail.PaymentAmount
        Next

        currentRedeemTransaction.TotalRedeemPoint = totalRedeemPoint
        currentRedeemTransaction.AfterRewardPoint = Me.currentRedeemTransaction.BeforeRewardPoint - Me.currentRedeemTransaction.TotalRedeemPoint
        currentRedeemTransaction.PaymentAmount = totalAmount

        ' The amount box is overwritten with the clicked total, so CheckValidRedeemPayment
        ' compares this value with the amount left.
        Me.txtPayAmount.Text = Format(currentRedeemTransaction.PaymentAmount, clsUtilData.StringFormat_Amount)
        Me.txtTotalRedeemPoint.Text = Format(currentRedeemTransaction.TotalRedeemPoint, clsUtilData.StringFormat_Amount)
        Me.txtAfterRedeemPoint.Text = Format(currentRedeemTransaction.AfterRewardPoint, clsUtilData.StringFormat_Amount)

        ' แต้มที่เหลือไม่ติดลบ อนุญาตให้ Submit ได้
        If currentRedeemTransaction.AfterRewardPoint >= 0 Then
            Me.xcmdSubmitPayment.Enabled = True
        Else
            Me.xcmdSubmitPayment.Enabled = False
        End If

        'ถ้าเป็นการกดเลือกจำนวนแต้มที่ใช้ (ไม่ใช่ จำนวนเงิน) ต้องทำให้ ปุ่ม Submit Enabled
        If totalAmount = 0 Then
            ' No clicks yet means nothing to pay, so Submit stays disabled.
            Me.xcmdSubmitPayment.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Tag holds the start index set by LoadRedeemPaymentButton for the previous or next page.
    ''' </summary>
    Private Sub xcmdPreviousNextRedeemPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdPreviousRedeemPayment.Click, xcmdNextRedeemPayment.Click
        LoadRedeemPaymentButton(sender.Tag)
    End Sub

    ''' <summary>
    ''' Zeroes every line's points and amount, then recalculates, which disables Submit.
    ''' </summary>
    Private Sub xcmdClearPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdClearPayment.Click

        For Each orderDetail As RedeemOrderDetail_Data In currentRedeemTransaction.RedeemOrderList
            orderDetail.Amount = 0
            orderDetail.PaymentAmount = 0
        Next

        CalculateTotalRedeemPointFromRedeemPaymentButton()

    End Sub

End Class
