' Pays part or all of a bill from a member's reward points in a POS dialog. The caller constructs
' the form with the transaction, the pay-type table and row index, the amount still due, and the
' payments already applied. After showing it, the caller reads ClickCancel, PaymentResult and
' AutoSetMemberToTransaction. On load, the first redeem setting becomes a single redeem order
' detail. Picking a member loads the point balance, and typed points, preset point buttons or Use
' All set that detail's Amount, from which the pay amount and remaining balance are derived.
' Submitting checks limits and balance, saves the redeem transaction, sends it onward for Ponta,
' and fills PaymentResult before closing.
Option Strict Off
Option Explicit On
Imports MySql.Data.MySqlClient
Imports POSMySQL
Imports XPTable.Models
Imports ClspRoMiSeForWeb.WSV6
Imports POSDBSQLFront
Imports POSAuthorizeAndMessageModule
Imports pRoMiSeUtil
Imports pRoMiSeProgramProperty
Imports FrontCenterObjectLib
Friend Class frmPayByRedeem
    Private _transDetail As POSTypeClass.Data_TransactionDetail
    Private _dtPayType As DataTable
    ''' <summary>
    ''' Row index into _dtPayType for the pay type being paid; every lookup of MaximumCanPayPrice,
    ''' PayTypeID and DisplayName goes through it.
    ''' </summary>
    Private _paymentIndex As Integer
    ''' <summary>
    ''' Set to True on load and only cleared by a successful submit, so closing the form any other
    ''' way reports a cancel.
    ''' </summary>
    Private _clickCancel As Boolean
    Private _paymentResult As POSTypeClass.PaymentDetail_Data
    ''' <summary>
    ''' Copied from the redeem setting's AutoSetMemberToTransactionWhenAppliedPayment column when
    ''' that column exists; it stays 0 otherwise.
    ''' </summary>
    Private _autoSetMemberToTransaction As Integer
    ''' <summary>
    ''' Payments already applied to the bill; CheckValidRedeemPayment sums those of the same pay
    ''' type against the pay type's maximum.
    ''' </summary>
    Private arrayCurrentPayDetail As List(Of POSTypeClass.PaymentDetail_Data)
    Private clsVariable As ClassGlobalVariable
    Private Const FORM_WIDTH As Integer = 911
    Private Const FORM_HEIGHT As Integer = 547
    Private dtRedeemPaymentSetting As DataTable
    Private dtRedeemPointAmountButton As DataTable
    ''' <summary>
    ''' Amount the bill still needs; it caps PaymentResult.PayPrice and drives the remaining-to-pay
    ''' display and the overpay checks.
    ''' </summary>
    Private dclTotalHasToPay As Decimal
    ''' <summary>
    ''' Text box that the on-screen keypad writes into; it is switched by focus events and by the
    ''' Ponta and member-lock settings.
    ''' </summary>
    Private txtTarget As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Time when the first character of the current member code entry arrived; the Enter key check
    ''' compares against it while member input is locked.
    ''' </summary>
    Private dInputStartTime As Date
    ''' <summary>
    ''' True while the member code box is empty, so the next non-empty text restarts the input
    ''' timer.
    ''' </summary>
    Private bolZeroLenText As Boolean
    ''' <summary>
    ''' Number of preset point buttons in grbRedeemPayment, and so the page size for
    ''' LoadRedeemPaymentPointButton and its Previous/Next tags.
    ''' </summary>
    Private Const NUMBERBUTTON_OF_REDEEMPAYMENT As Integer = 5
    ''' <summary>
    ''' Redeem transaction being built. Its RedeemOrderList(0) holds the Amount in points, and its
    ''' totals are recalculated from that detail.
    ''' </summary>
    Private currentRedeemTransaction As RedeemOrderTransaction_Data
    Public ReadOnly Property ClickCancel() As Boolean
        Get
            ClickCancel = _clickCancel
        End Get
    End Property
    Public ReadOnly Property PaymentResult() As POSTypeClass.PaymentDetail_Data
        Get
            PaymentResult = _paymentResult
        End Get
    End Property
    Public ReadOnly Property AutoSetMemberToTransaction() As Integer
        Get
            AutoSetMemberToTransaction = _autoSetMemberToTransaction
        End Get
    End Property
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal transDetail As POSTypeClass.Data_TransactionDetail, ByVal dtPayType As DataTable, ByVal paymentIndex As Integer, ByVal totalPayPrice As Decimal, ByVal arrayPayDetail As List(Of POSTypeClass.PaymentDetail_Data))
        MyBase.New()
        Me.InitializeComponent()
        Me.clsVariable = clsGlobalVariable
        Me.SetTextInControl()

        ' Adjust Size
        Dim currentSize As New Size(FORM_WIDTH, FORM_HEIGHT)
        ' Scales the designed 911x547 size to the current screen resolution, then rescales the
        ' child controls and the three containers.
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(currentSize)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)

        ' Adjust Size Of GroupBox Member Detail
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbMemberDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(pnlHeader)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(pnlKeyPad)

        ' Set Object
        _transDetail = transDetail
        _paymentIndex = paymentIndex
        _dtPayType = dtPayType
        arrayCurrentPayDetail = arrayPayDetail
        dclTotalHasToPay = totalPayPrice
        _autoSetMemberToTransaction = 0
        ' For Ponta this hides member search, but the program property 1098 check that follows
        ' sets xcmdSearchMember.Visible again either way.
        If FrontUtil.clsUtilData.POSThirdPartyRewardSystem = POSTypeClass.RewardPoint3rdParty.Ponta Then
            xcmdSearchMember.Visible = False
        Else
            xcmdSubmitPayment.Visible = True
        End If

        If ProgramPropertyFunction.GetProgramPropertyValue(FrontUtil.clsUtilData.POSProgramPropertyList, 1098, 0) = 1 Then
            xcmdSearchMember.Visible = True
        Else
            xcmdSearchMember.Visible = False
        End If
        ' The iNetLoga link always hides member search, even when property 1098 enables it.
        If (FrontUtil.clsUtilData.POSLink2OtherSystem.HasiNetLogaFeature) Then
            xcmdSearchMember.Visible = False
        End If

        ' The manual member search button stays hidden; its handler is only reachable if something
        ' else makes it visible.
        xcmdSearchMemberByManual.Visible = False
    End Sub 'New

    ''' <summary>
    ''' Each GetLanguageText call takes a section number, a text number and the default text to use
    ''' when no translation is found.
    ''' </summary>
    Private Sub SetTextInControl()
        lblHeader.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 40, "จ่ายเงินจากแต้มสะสม")
        grbMemberDetail.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 2, "ระบุข้อมูลสมาชิก")
        lblMemberCode.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 3, "รหัสสมาชิก :")
        lblMemberName.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 4, "ชื่อนามสกุล :")
        lblMemberExpireDate.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 7, "วันหมดอายุ :")

        grbRedeemAmount.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 53, "แต้มสะสมที่ใช้")
        lblCurrentRewardPoint.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 8, "แต้มสะสม :")
        lblRedeemPoint.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 9, "จำนวนแต้มที่ใช้แลกทั้งหมด")
        lbAfterRedeemPoint.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 10, "จำนวนแต้มสะสมคงเหลือ")
        lblMinimumRedeemPoint.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 50, "แต้มต่ำสุดที่แลกได้")
        lblMaximumRedeemPoint.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 51, "แต้มสูงสุดที่แลกได้")
        xcmdSearchMember.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 12, "ค้นหาสมาชิก")
        xcmdSubmitPayment.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 34, "ตกลง")
        xcmdClose.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 35, "ยกเลิก")
        lblPointPerUnit.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 36, "จำนวนแต้มที่ใช้")
        lblPerPaymentAmount.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 37, "ต่อจำนวนเงิน")
        lblTotalPayPrice.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 38, "จำนวนเงินที่ต้องจ่าย")

        lblPayAmount.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 39, "จำนวนเงินที่จ่าย :")
        lblPaymentLeft.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 52, "เหลือที่ต้องจ่าย")
        xcmdClearPayment.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 45, "เคลียร์")
        xcmdRedeemAllPoint.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 57, "Use All")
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
        ' The header text set here is replaced in InitialRedeemPaymentSetting with the pay type
        ' name and the point-to-money rate.
        Me.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 40, "จ่ายเงินจากแต้มสะสม")
    End Sub
    ''' <summary>
    ''' Loads the redeem-for-payment setting for the current date and shop, and builds one redeem
    ''' order detail from it. On a missing or non-positive setting it only shows a message and
    ''' leaves RedeemOrderList empty, which makes frmPayByRedeem_Load close the form.
    ''' </summary>
    Private Sub InitialRedeemPaymentSetting()
        dtRedeemPaymentSetting = RewardRedeemPointMySQL.GetRedeemPointSettingForPayment(clsVariable.POSDBUtil, clsVariable.POSConn, pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(FrontUtil.clsUtilData.POSCurrentDate), FrontUtil.clsUtilData.POSShopID)
        If (dtRedeemPaymentSetting.Rows.Count = 0) Then
            POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(45, 42, "ไม่พบการตั้งค่าในการจ่ายเงินจากแต้มสะสม กรุณาตรวจสอบการตั้งค่าก่อน"), FrontUtil.POSLanguageFunction.GetLanguageText(45, 41, "ไม่พบการตั้งค่า"), MessageBoxIcon.Exclamation)
            Exit Sub
        ElseIf ((dtRedeemPaymentSetting.Rows(0).Item("RedeemPoint") <= 0) Or (dtRedeemPaymentSetting.Rows(0).Item("PerPaymentAmount") <= 0)) Then
            POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(45, 42, "ไม่พบการตั้งค่าในการจ่ายเงินจากแต้มสะสม กรุณาตรวจสอบการตั้งค่าก่อน"), FrontUtil.POSLanguageFunction.GetLanguageText(45, 41, "ไม่พบการตั้งค่า"), MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Replaces the empty transaction created in the Load handler; it is tied back to the bill
        ' through its transaction and computer IDs.
        currentRedeemTransaction = New RedeemOrderTransaction_Data()
        currentRedeemTransaction.PayForTransactionID = _transDetail.TransactionID
        currentRedeemTransaction.PayForComputerID = _transDetail.ComputerID

        Dim newRedeemPaymentDetailID As Integer = RedeemOrderDetail_Data.GetNewOrderDetailID(currentRedeemTransaction.RedeemOrderList)
        Dim i As Integer
        Dim startIndex As Integer = 1
        ' Removes every row after the first, so only row 0 is used. The For bound is fixed when
        ' the loop starts, so the guard ends it once the shrinking table runs out of rows.
        ' Stepping i back keeps it on index 1 after each removal.
        For i = startIndex To dtRedeemPaymentSetting.Rows.Count - 1
            If (i >= dtRedeemPaymentSetting.Rows.Count) Then
                Exit For
            End If
            dtRedeemPaymentSetting.Rows.RemoveAt(i)
            i = i - 1
        Next

        Dim minimumPointCanPayment, maximumPointCanPayment As Decimal
        minimumPointCanPayment = Nothing
        maximumPointCanPayment = Nothing
        ' After the trimming this runs once, for row 0. If either limit cannot be converted, both
        ' limits fall back to 0.
        For i = 0 To dtRedeemPaymentSetting.Rows.Count - 1
            Try
                minimumPointCanPayment = CDec(dtRedeemPaymentSetting.Rows(i).Item("MinimumPaymentPoint"))
                maximumPointCanPayment = CDec(dtRedeemPaymentSetting.Rows(i).Item("MaximumPaymentPoint"))
            Catch ex As Exception
                minimumPointCanPayment = Nothing
                maximumPointCanPayment = Nothing
            End Try

            ' The pay type display name and ID come from the chosen _dtPayType row; the two
            ' Nothing arguments leave those fields at their default.
            currentRedeemTransaction.RedeemOrderList.Add(RedeemOrderDetail_Data.NewRedeemPaymentDetail(newRedeemPaymentDetailID, CInt(dtRedeemPaymentSetting.Rows(i).Item("RedeemID")), CStr(_dtPayType.Rows(_paymentIndex).Item("DisplayName")), CInt(_dtPayType.Rows(_paymentIndex).Item("PayTypeID")), Nothing, CDec(dtRedeemPaymentSetting.Rows(i).Item("RedeemPoint")), CDec(dtRedeemPaymentSetting.Rows(i).Item("PerPaymentAmount")), Nothing, minimumPointCanPayment, maximumPointCanPayment))
            newRedeemPaymentDetailID = newRedeemPaymentDetailID + 1
        Next

        txtPointPerUnit.Text = Format(dtRedeemPaymentSetting.Rows(0).Item("RedeemPoint"), FrontUtil.clsUtilData.StringFormat_Amount)
        txtPerPaymentAmount.Text = Format(dtRedeemPaymentSetting.Rows(0).Item("PerPaymentAmount"), FrontUtil.clsUtilData.StringFormat_Amount)
        If (dtRedeemPaymentSetting.Columns.Contains("AutoSetMemberToTransactionWhenAppliedPayment")) Then _autoSetMemberToTransaction = CInt(dtRedeemPaymentSetting.Rows(0).Item("AutoSetMemberToTransactionWhenAppliedPayment"))
        lblHeader.Text = _dtPayType.Rows(_paymentIndex).Item("DisplayName") & " (" & Format(dtRedeemPaymentSetting.Rows(0).Item("RedeemPoint"), FrontUtil.clsUtilData.StringFormat_Amount) & " pt. = " & Format(dtRedeemPaymentSetting.Rows(0).Item("PerPaymentAmount"), FrontUtil.clsUtilData.StringFormat_Amount) & ")"

        ' Preset point-amount buttons are read for the same RedeemID as row 0; the first page
        ' starts at row 0.
        dtRedeemPointAmountButton = RewardRedeemPointMySQL.GetRedeemPaymentAmountButton(clsVariable.POSDBUtil, clsVariable.POSConn, CInt(dtRedeemPaymentSetting.Rows(0).Item("RedeemID")))
        Call LoadRedeemPaymentPointButton(0)

        txtMinimumRedeemPoint.Text = Format(minimumPointCanPayment, FrontUtil.clsUtilData.StringFormat_Amount)
        ' A maximum of 0 means no upper limit, shown as "-"; CheckValidRedeemPayment skips the
        ' maximum check in that case too.
        If (maximumPointCanPayment > 0) Then
            txtMaximumRedeemPoint.Text = Format(maximumPointCanPayment, FrontUtil.clsUtilData.StringFormat_Amount)
        Else
            txtMaximumRedeemPoint.Text = "-"
        End If
    End Sub
    ''' <summary>
    ''' Clears the member and point fields and disables submit; it is used on load and when a typed
    ''' member code is not found.
    ''' </summary>
    Private Sub ClearRedeemMemberDetailControl()
        txtMemberCode.Text = ""
        txtMemberName.Text = ""
        txtMemberExpireDate.Text = ""
        txtCurrentRewardPoint.Text = ""
        txtAfterRedeemPoint.Text = ""
        txtRedeemPoint.Text = ""
        xcmdSubmitPayment.Enabled = False
    End Sub
    ''' <summary>
    ''' Runs every submit rule in order and returns False at the first failure after showing its
    ''' message. It can also refresh the member's balance from the web service and change Amount
    ''' when the user accepts an overpay. The submit handler relies on the totals being recalculated
    ''' here.
    ''' </summary>
    Private Function CheckValidRedeemPayment() As Boolean
        ' A positive MaximumCanPayPrice caps this pay type across the bill. Example: a maximum of
        ' 500, an earlier same-type payment of 300 and 250 now gives 550, which is rejected. When
        ' NotCheckSamePaymentDetail is nonzero, only the current amount is compared.
        If (_dtPayType.Rows(_paymentIndex).Item("MaximumCanPayPrice") > 0) Then
            Dim reedemPayTotalPriceInControl As Decimal = Nothing
            If (_dtPayType.Rows(_paymentIndex).Item("NotCheckSamePaymentDetail") = 0) Then
                For Each tmpPayDetail As POSTypeClass.PaymentDetail_Data In arrayCurrentPayDetail
                    If (tmpPayDetail.PayTypeID = _dtPayType.Rows(_paymentIndex).Item("PayTypeID")) Then
                        reedemPayTotalPriceInControl += tmpPayDetail.PayPrice
                    End If
                Next
            End If
            reedemPayTotalPriceInControl += CDec(txtPayAmount.Text)

            If (reedemPayTotalPriceInControl > _dtPayType.Rows(_paymentIndex).Item("MaximumCanPayPrice")) Then
                POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(18, 51, "โปรแกรมอนุญาตให้จ่ายเงินชนิดนี้ได้ไม่เกิน") & " " & Format(_dtPayType.Rows(_paymentIndex).Item("MaximumCanPayPrice"), FrontUtil.clsUtilData.StringFormat_Price), FrontUtil.POSLanguageFunction.GetLanguageText(20, 20, "เกิดข้อผิดพลาด"), MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        Dim redeemPointThatUserInput As Decimal
        ' Non-numeric input counts as 0 points, and 0 passes the multiple-of-unit test below.
        If Not IsNumeric(txtRedeemPoint.Text) Then redeemPointThatUserInput = Nothing Else redeemPointThatUserInput = CDec(txtRedeemPoint.Text)

        Dim redeemOrderDetail As RedeemOrderDetail_Data = currentRedeemTransaction.RedeemOrderList(0)
        ' Nothing here is 0 for Decimal, so this rejects points that are not a whole multiple of
        ' PointPerUnit. Example: a unit of 10 and an input of 25 leave 5, which is rejected.
        If (redeemPointThatUserInput Mod redeemOrderDetail.PointPerUnit <> Nothing) Then
            Dim reedemMessage As String
            reedemMessage = "ระบบจะแลกแต้มได้ทุก ๆ " & Format(redeemOrderDetail.PointPerUnit, FrontUtil.clsUtilData.StringFormat_Amount) & " แต้ม กรุณาใส่แต้มที่ต้องการแลกใหม่"
            POSFrontAuthorizeAndMessage.MessageDialog(reedemMessage, FrontUtil.POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            txtRedeemPoint.Select()
            Return False
        End If

        ' With HasRedeemFeature 2 and no iNetLoga link, the balance is checked against the web
        ' service. A different total is written to the local point summary inside its own DB
        ' transaction before being used, so the shortfall check below sees the current balance.
        If FrontUtil.clsUtilData.POSShopProperty.Item("HasRedeemFeature") = 2 And (FrontUtil.clsUtilData.POSLink2OtherSystem.HasiNetLogaFeature = False) Then
            Dim summaryPointResult As New SummaryPoint_Data
            Dim errorCheckMessage As String = ""
            If Not ClspRoMiSeForWeb.CallWebservice.SummaryPoint(currentRedeemTransaction.MemberID, summaryPointResult, errorCheckMessage) Then
                POSFrontAuthorizeAndMessage.MessageDialog(errorCheckMessage, FrontUtil.POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                Return False
            End If
            If currentRedeemTransaction.BeforeRewardPoint <> summaryPointResult.TotalPoint Then
                Dim mySqlTrans As MySqlTransaction = clsVariable.POSConn.BeginTransaction
                Try
                    RewardRedeemPointMySQL.InsertOrUpdateRewardPointSummary(clsVariable.POSDBUtil, clsVariable.POSConn, mySqlTrans, summaryPointResult.TotalPoint, summaryPointResult.MemberID, pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForMySQL(summaryPointResult.UpdatePoint), True)
                    mySqlTrans.Commit()
                Catch ex As Exception
                    mySqlTrans.Rollback()
                    POSFrontAuthorizeAndMessage.MessageDialog(ex.ToString, FrontUtil.POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Error)
                    Return False
                End Try
                currentRedeemTransaction.BeforeRewardPoint = summaryPointResult.TotalPoint
                txtCurrentRewardPoint.Text = Format(currentRedeemTransaction.BeforeRewardPoint, FrontUtil.clsUtilData.StringFormat_Amount)
            End If
        End If

        ' Recomputes PaymentAmount and AfterRewardPoint from the detail's Amount, which may still
        ' reflect the latest balance from the web service.
        Call CalculateTotalPayPriceFromRedeemPoint()

        ' A negative remainder means the member lacks the points for the amount chosen.
        If (currentRedeemTransaction.AfterRewardPoint < Nothing) Then
            POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(45, 46, "จำนวนแต้มสะสมไม่เพียงพอกับจำนวนเงินที่ป้อน"), FrontUtil.POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If

        redeemOrderDetail = currentRedeemTransaction.RedeemOrderList(0)

        ' The overpay path applies only when the points would pay more than the bill. When the
        ' AllowRedeemAmountMorethanPaymentAmount column is absent, overpay is allowed, and then
        ' the cashier must still confirm it.
        If (currentRedeemTransaction.PaymentAmount > dclTotalHasToPay) Then
            Dim allowPointRedeemMorethanPaymentAmount As Boolean
            If dtRedeemPaymentSetting.Columns.Contains("AllowRedeemAmountMorethanPaymentAmount") Then
                Dim AllowRedeemAmountMorethanPaymentAmountValue As Object = dtRedeemPaymentSetting.Rows(0).Item("AllowRedeemAmountMorethanPaymentAmount")
                If AllowRedeemAmountMorethanPaymentAmountValue = 0 Then allowPointRedeemMorethanPaymentAmount = False Else allowPointRedeemMorethanPaymentAmount = True
            Else
                allowPointRedeemMorethanPaymentAmount = True
            End If

            If Not allowPointRedeemMorethanPaymentAmount Then
                POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(45, 59, "ไม่อนุญาตให้จำนวนเงินที่จ่ายจากแต้มสะสมมากกว่าจำนวนเงินที่ต้องจ่ายของใบเสร็จ"), FrontUtil.POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                Return False
            End If

            If POSFrontAuthorizeAndMessage.ConfirmDialog(FrontUtil.POSLanguageFunction.GetLanguageText(45, 47, "จำนวนเงินที่จ่ายจากแต้มสะสมมีค่ามากกว่าจำนวนเงินที่ต้องจ่ายของใบเสร็จ คุณยังต้องการจ่ายด้วยเงินจำนวนนี้หรือไม่"), FrontUtil.POSLanguageFunction.GetLanguageText(45, 48, "ยืนยันการจ่ายเงิน")) = Windows.Forms.DialogResult.No Then Return False
            ' Recomputes points as the number of whole units that cover the bill, rounded up.
            ' Example: bill 250, PointPerPaymentAmount 100, PointPerUnit 10: 250 \ 100 = 2,
            ' remainder 50 so 3 units, 30 points, paying 300.
            redeemPointThatUserInput = Math.Floor(dclTotalHasToPay / redeemOrderDetail.PointPerPaymentAmount)
            If (dclTotalHasToPay Mod redeemOrderDetail.PointPerPaymentAmount) <> Nothing Then redeemPointThatUserInput += 1

            redeemOrderDetail.Amount = redeemPointThatUserInput * redeemOrderDetail.PointPerUnit
            Call CalculateTotalPayPriceFromRedeemPoint()
        End If

        ' Amount can come from the Use All button capped at the balance, so it is checked again
        ' here for a whole number of units.
        If (redeemOrderDetail.Amount Mod redeemOrderDetail.PointPerUnit) <> Nothing Then
            POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(45, 54, "กรุณาแลกแต้มตามจำนวนเท่าของแต้มต่อหน่วยเท่านั้น"), FrontUtil.POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If

        If (redeemOrderDetail.Amount < redeemOrderDetail.MinimumRedeemAmount) Then
            POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(45, 55, "จำนวนแต้มที่จะใช้แลกต่ำกว่าแต้มขั้นต่ำที่อนุญาตให้แลกได้"), FrontUtil.POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If

        ' The maximum only applies when it is positive; 0 means unlimited.
        If (redeemOrderDetail.Amount > redeemOrderDetail.MaximumRedeemAmount) And (redeemOrderDetail.MaximumRedeemAmount > Nothing) Then
            POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(45, 56, "จำนวนแต้มที่จะใช้แลกเกินกว่าแต้มสูงสุดที่อนุญาตให้แลกได้"), FrontUtil.POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If

        If Not IsNumeric(txtAfterRedeemPoint.Text) Then txtAfterRedeemPoint.Text = "0"

        Return True
    End Function

    ''' <summary>
    ''' Only reaches the save when CheckValidRedeemPayment passes. Details with no points are
    ''' dropped before saving; the list index steps back after each removal, and the guard stops the
    ''' loop when the list shrinks past the fixed bound.
    ''' </summary>
    Private Sub xcmdSubmitPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdSubmitPayment.Click
        If CheckValidRedeemPayment() = False Then Exit Sub
        Dim i As Integer
        Dim redeemOrderDetail As RedeemOrderDetail_Data
        Dim errormsg As String = ""
        For i = 0 To currentRedeemTransaction.RedeemOrderList.Count - 1
            If (i >= currentRedeemTransaction.RedeemOrderList.Count) Then
                Exit For
            End If
            redeemOrderDetail = currentRedeemTransaction.RedeemOrderList(i)
            If redeemOrderDetail.Amount = 0 Then
                currentRedeemTransaction.RedeemOrderList.RemoveAt(i)
                i = i - 1
            End If
        Next

        ' Saves the redeem transaction as a payment. On failure, the form stays open with its
        ' message, so the cashier can change input and submit again.
        If Not RewardRedeemModule.AddRedeemTransactionToDB(clsVariable, currentRedeemTransaction, "", EnumRedeemPointFor.Payment, True, Nothing, errormsg) Then
            POSFrontAuthorizeAndMessage.MessageDialog(errormsg, "Error", MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' The redemption is already saved when this runs. If sending fails,
        ' Ponta_SendRedeemDetailToPontaSystem deletes it. The local transaction object keeps the
        ' member and amounts, and a retry saves it again under a new transaction ID.
        If FrontUtil.clsUtilData.POSThirdPartyRewardSystem = POSTypeClass.RewardPoint3rdParty.Ponta Then
            If Ponta_SendRedeemDetailToPontaSystem(clsVariable, _transDetail, currentRedeemTransaction.TransactionID, currentRedeemTransaction.ComputerID) = False Then
                Exit Sub
            End If
        End If

        _paymentResult = New POSTypeClass.PaymentDetail_Data
        redeemOrderDetail = currentRedeemTransaction.RedeemOrderList(0)
        ' The recorded payment never exceeds what the bill still needs, even when the redeemed
        ' points are worth more.
        If (currentRedeemTransaction.PaymentAmount > dclTotalHasToPay) Then
            _paymentResult.PayPrice = dclTotalHasToPay
        Else
            _paymentResult.PayPrice = currentRedeemTransaction.PaymentAmount
        End If
        _paymentResult.RedeemID = redeemOrderDetail.RedeemID
        _paymentResult.RedeemPoint = currentRedeemTransaction.TotalRedeemPoint
        ' The remaining balance is derived from the balance before redeeming, not read from the
        ' text box.
        _paymentResult.AfterRedeemPoint = currentRedeemTransaction.BeforeRewardPoint - currentRedeemTransaction.TotalRedeemPoint
        _paymentResult.RedeemPointPerUnit = redeemOrderDetail.PointPerUnit
        _paymentResult.RedeemPointPerPaymentAmount = redeemOrderDetail.PointPerPaymentAmount
        _paymentResult.RedeemMemberID = currentRedeemTransaction.MemberID
        _paymentResult.RedeemTransactionID = currentRedeemTransaction.TransactionID
        _paymentResult.RedeemComputerID = currentRedeemTransaction.ComputerID
        _paymentResult.PaidBy = currentRedeemTransaction.MemberCode & ":" & currentRedeemTransaction.MemberName

        _clickCancel = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Finalizes the bill for Ponta: it marks the order transaction with this computer, inserts the
    ''' receipt header inside a DB transaction to get a receipt number, and passes that number to
    ''' Ponta_PaymentByRedeem. If either step fails, the saved redeem payment is deleted; a header
    ''' failure also rolls back and resets the receipt number. It returns True only when both steps
    ''' succeed.
    ''' </summary>
    Friend Function Ponta_SendRedeemDetailToPontaSystem(ByVal clsVariable As ClassGlobalVariable, ByVal transDetail As POSTypeClass.Data_TransactionDetail, ByVal redeemTransID As Integer, ByVal redeemTransComID As Integer) As Boolean
        Call RewardRedeemPointMySQL.SetCloseComputerInOrderTransactionFront(clsVariable.POSDBUtil, clsVariable.POSConn, transDetail.TransactionID, transDetail.ComputerID, FrontUtil.clsUtilData.POSComputerID)

        Dim objMySQLTransaction As MySqlTransaction = clsVariable.POSConn.BeginTransaction
        Dim strReceiptNo As String
        Try
            strReceiptNo = POSManageTransaction.InsertReceiptHeader(clsVariable.POSDBUtil, clsVariable.POSConn, objMySQLTransaction, transDetail.TransactionID, transDetail.ComputerID, FrontUtil.clsUtilData.POSDisplayYear, FrontUtil.clsUtilData.POSMainProperty.Item("FrontSystemType"), FrontUtil.clsUtilData.POSMainProperty.Item("AutoCloseTransactionAfterPaid"), FrontUtil.clsUtilData.POSShopID, EnumTypeOfPaperSlipForPrint.BillPaper, ProgramPropertyFunction.GetProgramPropertyValue(FrontUtil.clsUtilData.POSProgramPropertyList, 29, 0), True)
            objMySQLTransaction.Commit()
        Catch ex As Exception
            objMySQLTransaction.Rollback()
            POSManageTransaction.ResetReceiptNoInOrderTransaction(clsVariable.POSDBUtil, clsVariable.POSConn, transDetail.TransactionID, transDetail.ComputerID, FrontUtil.clsUtilData.POSComputerID)
            RewardRedeemModule.DeletePaymentByRedeem(clsVariable.POSDBUtil, clsVariable.POSConn, transDetail, redeemTransID, redeemTransComID, FrontUtil.clsUtilData.POSStaffData.iStaffID, FrontUtil.clsUtilData.POSCurrentDate, FrontUtil.clsUtilData.POSComputerID, True)
            POSFrontAuthorizeAndMessage.MessageDialog(ex.Message, "Error", MessageBoxIcon.Warning)
            Return False
        End Try

        If POSRewardAndRedeemPoint.Ponta_PaymentByRedeem(clsVariable.POSDBUtil, clsVariable.POSConn, transDetail, strReceiptNo) = False Then
            RewardRedeemModule.DeletePaymentByRedeem(clsVariable.POSDBUtil, clsVariable.POSConn, transDetail, redeemTransID, redeemTransComID, FrontUtil.clsUtilData.POSStaffData.iStaffID, FrontUtil.clsUtilData.POSCurrentDate, FrontUtil.clsUtilData.POSComputerID, True)
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Reads the typed points, treats non-numeric text as 0, and rounds down to a whole multiple of
    ''' PointPerUnit without a prompt. Example: 25 with a unit of 10 becomes 20. It stores the
    ''' result in Amount and recalculates.
    ''' </summary>
    Private Sub CalculateTotalRedeemPointFromInputTextBox()
        Dim totalRedeemPointFromInputTextBox As Decimal
        If Not IsNumeric(txtRedeemPoint.Text) Then totalRedeemPointFromInputTextBox = Nothing Else totalRedeemPointFromInputTextBox = CDec(txtRedeemPoint.Text)
        Dim redeemOrderDetail As RedeemOrderDetail_Data = currentRedeemTransaction.RedeemOrderList(0)
        If (totalRedeemPointFromInputTextBox Mod redeemOrderDetail.PointPerUnit <> Nothing) Then
            Dim reedemMessage As String = "ระบบจะแลกแต้มได้ทุก ๆ " & Format(redeemOrderDetail.PointPerUnit, FrontUtil.clsUtilData.StringFormat_Amount) & " แต้ม กรุณาใส่แต้มที่ต้องการแลกใหม่"
            totalRedeemPointFromInputTextBox = totalRedeemPointFromInputTextBox - (totalRedeemPointFromInputTextBox Mod redeemOrderDetail.PointPerUnit)
        End If
        redeemOrderDetail.Amount = totalRedeemPointFromInputTextBox
        Call CalculateTotalPayPriceFromRedeemPoint()
    End Sub
    ''' <summary>
    ''' Single place where totals and display follow from RedeemOrderList(0).Amount. PaymentAmount
    ''' is PointPerPaymentAmount times Amount divided by PointPerUnit. Example: 100 × 30 / 10 = 300.
    ''' The transaction totals, the remaining balance, the text boxes and the submit button are all
    ''' updated from that.
    ''' </summary>
    Private Sub CalculateTotalPayPriceFromRedeemPoint()
        Dim totalRedeemPoint As Decimal = Nothing
        Dim totalPayPrice As Decimal = Nothing
        Dim leftPayPrice As Decimal
        Dim redeemOrderDetail As RedeemOrderDetail_Data = currentRedeemTransaction.RedeemOrderList(0)
        redeemOrderDetail.PaymentAmount = (redeemOrderDetail.PointPerPaymentAmount * redeemOrderDetail.Amount) / redeemOrderDetail.PointPerUnit

        totalRedeemPoint = redeemOrderDetail.Amount
        totalPayPrice = redeemOrderDetail.PaymentAmount
        currentRedeemTransaction.TotalRedeemPoint = totalRedeemPoint
        currentRedeemTransaction.AfterRewardPoint = currentRedeemTransaction.BeforeRewardPoint - currentRedeemTransaction.TotalRedeemPoint
        currentRedeemTransaction.PaymentAmount = totalPayPrice
        txtPayAmount.Text = Format(currentRedeemTransaction.PaymentAmount, FrontUtil.clsUtilData.StringFormat_Amount)
        txtRedeemPoint.Text = Format(currentRedeemTransaction.TotalRedeemPoint, FrontUtil.clsUtilData.StringFormat_Amount)
        txtAfterRedeemPoint.Text = Format(currentRedeemTransaction.AfterRewardPoint, FrontUtil.clsUtilData.StringFormat_Amount)
        ' This second write replaces the amount-format text above with price format, which is what
        ' the user sees.
        txtPayAmount.Text = Format(currentRedeemTransaction.PaymentAmount, FrontUtil.clsUtilData.StringFormat_Price)
        leftPayPrice = (dclTotalHasToPay - currentRedeemTransaction.PaymentAmount)
        ' A negative remainder means the points would overpay the bill, and it is shown as "-".
        If (leftPayPrice < Nothing) Then txtPaymentLeft.Text = "-" Else txtPaymentLeft.Text = Format(leftPayPrice, FrontUtil.clsUtilData.StringFormat_Price)
        ' Submit is enabled only when the balance covers the points and the payment is nonzero.
        If (currentRedeemTransaction.AfterRewardPoint >= Nothing) Then xcmdSubmitPayment.Enabled = True Else xcmdSubmitPayment.Enabled = False
        If (totalPayPrice = Nothing) Then xcmdSubmitPayment.Enabled = False
    End Sub
    Private Sub xcmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdClose.Click
        _clickCancel = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' InitialRedeemPaymentSetting must run before anything reads RedeemOrderList(0). When it finds
    ''' no usable setting, the list is empty and the form closes at once, leaving ClickCancel True.
    ''' </summary>
    Private Sub frmPayByRedeem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _clickCancel = True
        txtTotalPayPriceLeft.Text = Format(dclTotalHasToPay, FrontUtil.clsUtilData.StringFormat_Price)
        currentRedeemTransaction = New RedeemOrderTransaction_Data()

        Call Me.InitialRedeemPaymentSetting()
        If currentRedeemTransaction.RedeemOrderList.Count = 0 Then
            Me.Close()
            Exit Sub
        End If
        Call ClearRedeemMemberDetailControl()

        txtTarget = txtMemberCode
        txtMemberCode.Select()
        bolZeroLenText = True

        grbRedeemPayment.Enabled = False
        txtRedeemPoint.Enabled = False
        xcmdClearPayment.Enabled = False

        ' A member already on the bill through a member discount is loaded straight away, so the
        ' cashier need not search again.
        If _transDetail.TransactionDiscountDetail.MemberDiscountID <> 0 Then
            Dim dtMemberDetail As DataTable = POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, _transDetail.TransactionDiscountDetail.MemberDiscountID)
            If (dtMemberDetail.Rows.Count <> 0) Then
                InsertMemberDetail(dtMemberDetail)
            End If
        End If

        ' For Ponta the member code cannot be typed, so the keypad writes into the redeem point
        ' box; a member input lock does the same below.
        If FrontUtil.clsUtilData.POSThirdPartyRewardSystem = POSTypeClass.RewardPoint3rdParty.Ponta Then
            txtMemberCode.Enabled = False
            txtTarget = txtRedeemPoint
        End If

        If FrontUtil.clsUtilData.POSLockInputMember <> 0 Then
            txtTarget = txtRedeemPoint
        End If
    End Sub
    ''' <summary>
    ''' Without the member input lock, the regular search dialog picks a member. With the lock, the
    ''' permission dialog is used instead: it takes the HQ server address and the search staff and
    ''' reason, which are written to the manual member input history for this bill before the member
    ''' is loaded.
    ''' </summary>
    Private Sub xcmdSearchMember_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdSearchMember.Click
        If FrontUtil.clsUtilData.POSLockInputMember = 0 Then
            Dim dtMemberDetail As DataTable
            Dim objMemberInfo As New clsMemberInfo
            Dim frmSearchMember As New FormSearchMember(Me.clsVariable.POSConn, Me.clsVariable.POSDBUtil, FrontUtil.clsUtilData.POSShopID, False)
            Dim valueReturned As Windows.Forms.DialogResult
            valueReturned = frmSearchMember.ShowDialog()
            If valueReturned = Windows.Forms.DialogResult.Cancel Then
                frmSearchMember.Dispose()
                Exit Sub
            End If
            objMemberInfo = frmSearchMember.xOutMemberInfo
            frmSearchMember.Dispose()
            txtMemberName.Text = objMemberInfo.szMemberFullName
            txtMemberCode.Text = objMemberInfo.szMemberCode
            dtMemberDetail = POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, objMemberInfo.iMemberID)
            InsertMemberDetail(dtMemberDetail)
        Else
            Dim frmSearchMember As FormPermissionKeyMember
            Dim iMemberID As Integer
            Dim dtMemberDetail As DataTable
            Dim dServerDate As DateTime
            Dim strIPHQ As String = FrontObjLib.GetIPServerHQ(Me.clsVariable.POSConn, Me.clsVariable.POSDBUtil)
            frmSearchMember = New FormPermissionKeyMember(Me.clsVariable.POSConn, Me.clsVariable.POSDBUtil, FrontUtil.clsUtilData.POSShopID, FrontUtil.clsUtilData.POSComputerID, True, strIPHQ)
            If frmSearchMember.ShowDialog <> DialogResult.OK Then
                frmSearchMember.Dispose()
                Exit Sub
            End If
            iMemberID = frmSearchMember.xOutMemberInfo.iMemberID
            dServerDate = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
            POSManageTransactionHistory.InsertManualKeyInputMemberHistory(clsVariable.POSDBUtil, clsVariable.POSConn, _transDetail.TransactionID, _transDetail.ComputerID, iMemberID, frmSearchMember.iSearchStaffID, FrontUtil.clsUtilData.POSComputerID, dServerDate, FrontUtil.clsUtilData.POSShopID, EnumTypeOfAction.UpdateMemberInOrderTransaction, frmSearchMember.szSearchReason)
            frmSearchMember.Dispose()
            dtMemberDetail = POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, iMemberID)
            InsertMemberDetail(dtMemberDetail)
        End If
    End Sub
    ''' <summary>
    ''' Fills the member and balance fields and stores the balance, ID, code and name on
    ''' currentRedeemTransaction. It then decides whether redeeming is allowed and recalculates
    ''' totals for whichever input mode the form uses.
    ''' </summary>
    Private Sub InsertMemberDetail(ByVal dtMemberDetail As DataTable)
        If (ProgramPropertyFunction.GetProgramPropertyValue(FrontUtil.clsUtilData.POSProgramPropertyList, 153, 0) > 0) Then
        End If

        Dim memberPointData As MemberPoint_Data = RewardRedeemModule.GetMemberPointData(Me.clsVariable, dtMemberDetail)
        Dim canRedeemPointWithOnlineMode As Boolean

        currentRedeemTransaction.BeforeRewardPoint = memberPointData.CurrentPoint
        txtCurrentRewardPoint.Text = Format(currentRedeemTransaction.BeforeRewardPoint, FrontUtil.clsUtilData.StringFormat_Amount)
        currentRedeemTransaction.MemberID = memberPointData.MemberID
        txtMemberName.Text = memberPointData.MemberFirstName & "  " & memberPointData.MemberLastName
        txtMemberCode.Text = memberPointData.MemberCode
        If memberPointData.MemberExpireDate <> Nothing Then
            txtMemberExpireDate.Text = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(memberPointData.MemberExpireDate, FrontUtil.clsUtilData.StringFormat_Date, FrontUtil.clsUtilData.CurrentCultureString)
        Else
            txtMemberExpireDate.Text = ""
        End If
        currentRedeemTransaction.MemberCode = txtMemberCode.Text
        currentRedeemTransaction.MemberName = txtMemberName.Text

        ' Ponta always needs the member online. Other systems only need it when HasRedeemFeature
        ' is 2, which is the same setting that enables the web service balance check.
        Select Case FrontUtil.clsUtilData.POSThirdPartyRewardSystem
            Case POSTypeClass.RewardPoint3rdParty.Ponta
                If (memberPointData.CanOnline = False) Then
                    canRedeemPointWithOnlineMode = False
                Else
                    canRedeemPointWithOnlineMode = True
                End If
            Case Else
                If (memberPointData.CanOnline = False) And (FrontUtil.clsUtilData.POSShopProperty.Item("HasRedeemFeature") = 2) Then
                    canRedeemPointWithOnlineMode = False
                Else
                    canRedeemPointWithOnlineMode = True
                End If
        End Select

        ' When redeeming is not allowed, the balance is set to 0 and all payment input is
        ' disabled, so any Amount would leave a negative remainder.
        If canRedeemPointWithOnlineMode = False Then
            xcmdClearPayment.Enabled = False
            xcmdRedeemAllPoint.Enabled = False
            xcmdSubmitPayment.Enabled = False
            txtCurrentRewardPoint.Text = "----"
            currentRedeemTransaction.BeforeRewardPoint = Nothing
            lblFooter.Text = FrontUtil.POSLanguageFunction.GetLanguageText(45, 43, "!! ไม่สามารถติดต่อกับสำนักงานใหญ่ โปรแกรมไม่อนุญาตให้แลกแต้มได้ !!")
            grbRedeemPayment.Enabled = False
            txtRedeemPoint.Enabled = False
        Else
            lblFooter.Text = ""
            xcmdSubmitPayment.Enabled = True
            xcmdRedeemAllPoint.Enabled = True
            xcmdClearPayment.Enabled = True
            grbRedeemPayment.Enabled = True
            txtRedeemPoint.Enabled = True
        End If

        ' With preset buttons, the current Amount is kept and focus goes to the first button;
        ' without them, the typed points box is the input.
        If dtRedeemPointAmountButton.Rows.Count > 0 Then
            Call CalculateTotalPayPriceFromRedeemPoint()
            Call xcmdRedeemPayment1.Select()
        Else
            Call CalculateTotalRedeemPointFromInputTextBox()
            txtRedeemPoint.Select()
        End If
    End Sub
    Private Sub txtMemberCode_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemberCode.Enter
        If FrontUtil.clsUtilData.POSLockInputMember = 0 Then
            txtTarget = txtMemberCode
        End If
    End Sub
    ''' <summary>
    ''' Only tracks timing while member input is locked. The start time is taken from the first
    ''' character, and it is taken again if the box was emptied and typing starts over, including
    ''' when pasted text jumps straight past one character.
    ''' </summary>
    Private Sub txtMemberCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemberCode.TextChanged
        'Check Lock of Member Input
        If FrontUtil.clsUtilData.POSLockInputMember > 0 Then
            Select Case Len(txtMemberCode.Text)
                Case 0
                    'Reset flag while length text is zero.
                    bolZeroLenText = True
                Case 1
                    'Starttime must be kept while input process is starting.
                    dInputStartTime = Now()
                    bolZeroLenText = False
                Case Is > 1
                    If bolZeroLenText = True Then
                        'This case is user delete all the text -> start a new input
                        'the starttime will be reset.
                        dInputStartTime = Now()
                        bolZeroLenText = False
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' On Enter with member input locked, CheckLockKeyInputMemberTime receives the time when the
    ''' first character arrived; a failed check clears the box. The code is then taken out of
    ''' magnetic-card format before the search.
    ''' </summary>
    Private Sub txtMemberCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMemberCode.KeyPress
        If txtMemberCode.Text = "" Then Exit Sub
        If e.KeyChar = Chr(13) Then
            'Check Lock of Member Input
            If FrontUtil.clsUtilData.POSLockInputMember > 0 Then
                If POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.CheckLockKeyInputMemberTime(dInputStartTime) = False Then
                    txtMemberCode.Text = ""
                    txtMemberCode.Select()
                    Exit Sub
                End If
            End If
            txtMemberCode.Text = pRoMiSeUtil.pRoMiSeUtil.ExtractTextFromMagneticFormat(txtMemberCode.Text)
            Call SearchMemberFromCode()
        End If
    End Sub
    Private Sub txtRedeemPoint_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRedeemPoint.Enter
        txtTarget = txtRedeemPoint
    End Sub
    Private Sub txtRedeemPoint_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRedeemPoint.KeyPress
        If e.KeyChar = Chr(13) Then
            Call CalculateTotalRedeemPointFromInputTextBox()
        End If
    End Sub
    ''' <summary>
    ''' Leaving the box applies the same rounding to whole units as pressing Enter, so moving focus
    ''' away also updates the totals.
    ''' </summary>
    Private Sub txtRedeemPoint_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRedeemPoint.Leave
        Call CalculateTotalRedeemPointFromInputTextBox()
    End Sub
    Private Sub txtRedeemPoint_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRedeemPoint.TextChanged
        If Not IsNumeric(txtRedeemPoint.Text) Then Exit Sub
        ' Formatting is skipped while the text is not numeric, so partial or empty input is left
        ' alone.
        FrontUtil.clsUtilData.FormatTextBoxForInsertAmount(txtRedeemPoint)
    End Sub
    ''' <summary>
    ''' Searches by trimmed code for the member and reward points; on no match, the member fields
    ''' are cleared and submit is disabled.
    ''' </summary>
    Private Sub SearchMemberFromCode()
        Dim dtMemberAndPointDetail As New DataTable
        Dim searchMemberResult As Boolean
        searchMemberResult = RewardRedeemModule.SearchMemberAndRewardPointFromCode(Me.clsVariable, Trim(txtMemberCode.Text), dtMemberAndPointDetail)
        If searchMemberResult = False Then
            Call ClearRedeemMemberDetailControl()
        Else
            Call InsertMemberDetail(dtMemberAndPointDetail)
        End If
    End Sub
    Private Sub cmdKeyPadOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadOk.Click
        ' The keypad Enter key acts on whichever box txtTarget points to. Member search from it
        ' runs only when member input is not locked.
        Select Case UCase(txtTarget.Name)
            Case UCase("txtRedeemAmount"), UCase("txtRedeemPoint")
                Call CalculateTotalRedeemPointFromInputTextBox()
            Case UCase("txtMemberCode")
                'Check Lock of Member Input
                If FrontUtil.clsUtilData.POSLockInputMember = 0 Then
                    Call SearchMemberFromCode()
                End If
        End Select
    End Sub
    Private Sub cmdKeyPadClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadClear.Click
        txtTarget.Text = ""
    End Sub
    ''' <summary>
    ''' Removes the last character of the text, whatever the caret position.
    ''' </summary>
    Private Sub cmdKeyPadBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadBack.Click
        Dim strText As String
        If txtTarget.Text <> "" Then
            strText = Mid(txtTarget.Text, 1, Len(txtTarget.Text) - 1)
            txtTarget.Text = strText
        End If
    End Sub
    Private Sub cmdKeyPadZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadZero.Click
        ' SelectedText replaces the current selection, or inserts at the caret when nothing is
        ' selected.
        txtTarget.SelectedText = "0"
    End Sub
    Private Sub cmdKeyPadOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadOne.Click
        txtTarget.SelectedText = "1"
    End Sub
    Private Sub cmdKeyPadTwo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadTwo.Click
        txtTarget.SelectedText = "2"
    End Sub
    Private Sub cmdKeyPadThree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadThree.Click
        txtTarget.SelectedText = "3"
    End Sub
    Private Sub cmdKeyPadFour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadFour.Click
        txtTarget.SelectedText = "4"
    End Sub
    Private Sub cmdKeyPadFive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadFive.Click
        txtTarget.SelectedText = "5"
    End Sub
    Private Sub cmdKeyPadSix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadSix.Click
        txtTarget.SelectedText = "6"
    End Sub
    Private Sub cmdKeyPadSeven_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadSeven.Click
        txtTarget.SelectedText = "7"
    End Sub
    Private Sub cmdKeyPadEight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadEight.Click
        txtTarget.SelectedText = "8"
    End Sub
    Private Sub cmdKeyPadNine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadNine.Click
        txtTarget.SelectedText = "9"
    End Sub
    ''' <summary>
    ''' Shows one page of up to five preset point buttons starting at startIndex. Buttons are walked
    ''' in tab order inside grbRedeemPayment, beginning at xcmdRedeemPayment1, so that order decides
    ''' the layout. Previous and Next carry their target start index in Tag. Example: with 12 rows,
    ''' start 0 fills rows 0–4 and Next gets 5; start 10 fills rows 10–11, disables three buttons,
    ''' and Previous gets 5.
    ''' </summary>
    Private Sub LoadRedeemPaymentPointButton(ByVal startIndex As Integer)
        Dim hasMoreButton As Boolean = False
        If startIndex > Nothing Then
            xcmdPreviousRedeemPayment.Enabled = True
            xcmdPreviousRedeemPayment.Tag = startIndex - NUMBERBUTTON_OF_REDEEMPAYMENT
        Else
            xcmdPreviousRedeemPayment.Enabled = False
        End If

        Dim countButton As Integer = 1
        Dim currentCmdRedeemPayment As MyXPButton.MyXPButton = xcmdRedeemPayment1
        Dim i As Integer
        For i = startIndex To dtRedeemPointAmountButton.Rows.Count - 1
            ' A sixth iteration means another row exists past this page. When exactly five rows
            ' remain, the loop ends without reaching this check, and Next stays disabled.
            If (countButton > NUMBERBUTTON_OF_REDEEMPAYMENT) Then
                If (i < dtRedeemPointAmountButton.Rows.Count) Then
                    hasMoreButton = True
                    Exit For
                Else
                    hasMoreButton = False
                    Exit For
                End If
            End If
            currentCmdRedeemPayment.Enabled = True
            currentCmdRedeemPayment.Tag = i
            currentCmdRedeemPayment.Text = Format(dtRedeemPointAmountButton.Rows(i).Item("RedeemAmount"), FrontUtil.clsUtilData.StringFormat_Amount) & " pt."
            currentCmdRedeemPayment.BackColor = clsBtnColor.clItem

            currentCmdRedeemPayment.Enabled = True

            currentCmdRedeemPayment = grbRedeemPayment.GetNextControl(currentCmdRedeemPayment, True)
            countButton = countButton + 1
        Next

        If hasMoreButton = True Then
            xcmdNextRedeemPayment.Enabled = True
            xcmdNextRedeemPayment.Tag = i
        Else
            xcmdNextRedeemPayment.Enabled = False
            ' Unused buttons are blanked and get Tag -1; when the page is full, countButton is 6
            ' and this loop does nothing.
            For i = countButton To NUMBERBUTTON_OF_REDEEMPAYMENT
                currentCmdRedeemPayment.Text = ""
                currentCmdRedeemPayment.Image = Nothing
                currentCmdRedeemPayment.Enabled = False
                currentCmdRedeemPayment.BackColor = clsBtnColor.clItem
                currentCmdRedeemPayment.Tag = -1
                currentCmdRedeemPayment = grbRedeemPayment.GetNextControl(currentCmdRedeemPayment, True)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each press adds the button's points to the running Amount. Example: two presses of a 50 pt
    ''' button give 100. Presses are ignored once the payment covers the bill, and a non-numeric
    ''' amount in the row is replaced with 0 in the table first.
    ''' </summary>
    Private Sub xcmdRedeemPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdRedeemPayment1.Click, xcmdRedeemPayment2.Click, xcmdRedeemPayment3.Click, xcmdRedeemPayment4.Click, xcmdRedeemPayment5.Click
        If currentRedeemTransaction.PaymentAmount >= dclTotalHasToPay Then Exit Sub
        Dim redeemOrderDetail As RedeemOrderDetail_Data = currentRedeemTransaction.RedeemOrderList(0)
        If Not IsNumeric(dtRedeemPointAmountButton.Rows(CInt(sender.Tag)).Item("RedeemAmount")) Then dtRedeemPointAmountButton.Rows(CInt(sender.Tag)).Item("RedeemAmount") = 0
        redeemOrderDetail.Amount += dtRedeemPointAmountButton.Rows(CInt(sender.Tag)).Item("RedeemAmount")
        Call CalculateTotalPayPriceFromRedeemPoint()
    End Sub
    ''' <summary>
    ''' Sets Amount to the points for the whole bill, capped at the member's balance. A
    ''' PointPerPaymentAmount of 0 is set to 1 to avoid dividing by zero. Example: a bill of 250,
    ''' 100 per payment and a unit of 10 give 2 × 10 = 20 points, and 30 when overpay is allowed,
    ''' because of the remainder of 50.
    ''' </summary>
    Private Sub xcmdRedeemAllPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdRedeemAllPoint.Click
        Dim totalRedeemPoint As Decimal
        Dim redeemOrderDetail As RedeemOrderDetail_Data = currentRedeemTransaction.RedeemOrderList(0)
        Dim allowPointRedeemMorethanPaymentAmount As Boolean
        If (redeemOrderDetail.PointPerPaymentAmount = Nothing) Then redeemOrderDetail.PointPerPaymentAmount = 1
        totalRedeemPoint = (Math.Floor(dclTotalHasToPay / redeemOrderDetail.PointPerPaymentAmount) * redeemOrderDetail.PointPerUnit)

        If dtRedeemPaymentSetting.Columns.Contains("AllowRedeemAmountMorethanPaymentAmount") Then
            Dim AllowRedeemAmountMorethanPaymentAmountValue As Object = dtRedeemPaymentSetting.Rows(0).Item("AllowRedeemAmountMorethanPaymentAmount")
            If AllowRedeemAmountMorethanPaymentAmountValue = 0 Then allowPointRedeemMorethanPaymentAmount = False Else allowPointRedeemMorethanPaymentAmount = True
        Else
            allowPointRedeemMorethanPaymentAmount = True
        End If

        If allowPointRedeemMorethanPaymentAmount = True Then
            If (dclTotalHasToPay Mod redeemOrderDetail.PointPerPaymentAmount <> Nothing) Then totalRedeemPoint += redeemOrderDetail.PointPerUnit
        End If

        ' A balance smaller than needed is used as it is, so Amount may not be a whole number of
        ' units; the submit check rejects such an amount.
        If currentRedeemTransaction.BeforeRewardPoint < totalRedeemPoint Then
            redeemOrderDetail.Amount = currentRedeemTransaction.BeforeRewardPoint
        Else
            redeemOrderDetail.Amount = totalRedeemPoint
        End If
        Call CalculateTotalPayPriceFromRedeemPoint()
    End Sub
    Private Sub xcmdPreviousNextRedeemPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdPreviousRedeemPayment.Click, xcmdNextRedeemPayment.Click
        ' Tag holds the page start index set by LoadRedeemPaymentPointButton.
        Call LoadRedeemPaymentPointButton(CInt(sender.Tag))
    End Sub
    ''' <summary>
    ''' Resets points and payment on every detail, then recalculates, which also disables submit
    ''' because the payment is zero.
    ''' </summary>
    Private Sub xcmdClearPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdClearPayment.Click
        For Each redeemOrderDetail As RedeemOrderDetail_Data In currentRedeemTransaction.RedeemOrderList
            redeemOrderDetail.Amount = Nothing
            redeemOrderDetail.PaymentAmount = Nothing
        Next
        Call CalculateTotalPayPriceFromRedeemPoint()
    End Sub

    ''' <summary>
    ''' Same permission-based member input and history record as the locked path of
    ''' xcmdSearchMember_Click, without checking the lock setting.
    ''' </summary>
    Private Sub xcmdSearchMemberByManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSearchMemberByManual.Click
        Dim dtMemberDetail As DataTable
        Dim frmSearchMember As FormPermissionKeyMember
        Dim iMemberID As Integer
        Dim dServerDate As DateTime
        Dim strIPHQ As String = FrontObjLib.GetIPServerHQ(Me.clsVariable.POSConn, Me.clsVariable.POSDBUtil)
        frmSearchMember = New FormPermissionKeyMember(Me.clsVariable.POSConn, Me.clsVariable.POSDBUtil, FrontUtil.clsUtilData.POSShopID, FrontUtil.clsUtilData.POSComputerID, True, strIPHQ)
        If frmSearchMember.ShowDialog <> DialogResult.OK Then
            frmSearchMember.Dispose()
            Exit Sub
        End If
        iMemberID = frmSearchMember.xOutMemberInfo.iMemberID
        dServerDate = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
        POSManageTransactionHistory.InsertManualKeyInputMemberHistory(clsVariable.POSDBUtil, clsVariable.POSConn, _transDetail.TransactionID, _transDetail.ComputerID, iMemberID, frmSearchMember.iSearchStaffID, FrontUtil.clsUtilData.POSComputerID, dServerDate, FrontUtil.clsUtilData.POSShopID, EnumTypeOfAction.UpdateMemberInOrderTransaction, frmSearchMember.szSearchReason)
        frmSearchMember.Dispose()
        dtMemberDetail = POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, iMemberID)
        InsertMemberDetail(dtMemberDetail)
    End Sub
End Class
