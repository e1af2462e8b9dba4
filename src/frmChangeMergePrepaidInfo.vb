' Moves the balance of a current prepaid card onto another card: either a card number not yet in
' the database (a change) or an existing card (a merge). The constructor stores the globals, the
' current card and the staff ID. Load resets the target to an empty record and fills both panels.
' Entering a number and pressing Enter looks the target up and refreshes the panels and the
' after-change total. Submit first re-reads the current card and validates the input. It then
' writes history for both cards, sets the target amount, links and deletes the old card and logs
' the move in one serializable MySQL transaction, optionally sending both cards to HQ afterwards,
' and callers then read ClickCancel and ResultPrepaidInfo.
Imports FrontUtil
Imports FrontUtil.clsUtilData
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSDBSQLFront.POSUtilSQL

Friend Class frmChangeMergePrepaidInfo

    ''' <summary>
    ''' Stays True unless a submit commits, because Load and Cancel both set it True; closing the
    ''' dialog any other way therefore reports a cancellation.
    ''' </summary>
    Private _clickCancel As Boolean
    Private _changeStaffID As Integer
    ''' <summary>
    ''' The card being replaced; CheckValidChangeOrMergePrepaid reloads it from the database just
    ''' before the writes so that the amounts are current.
    ''' </summary>
    Private _prepaidInfo As PrepaidCardAmount_Data
    ''' <summary>
    ''' The target-card lookup result; Load starts it as a fresh empty record, and each successful
    ''' search replaces it.
    ''' </summary>
    Private _changeToPrepaidInfo As PrepaidCardForTopup_Data
    Private clsVariable As ClassGlobalVariable
    ''' <summary>
    ''' Together with bolZeroLenText, marks when typing into the target card box began; the Enter
    ''' handler passes this time to CheckLockKeyInputMemberTime.
    ''' </summary>
    Private dInputStartTime As Date
    Private bolZeroLenText As Boolean

    ''' <summary>
    ''' Base size that is scaled to the screen resolution in the constructor.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 846
    Private Const FORM_HEIGHT As Integer = 546

    Public ReadOnly Property ClickCancel() As Boolean
        Get
            Return _clickCancel
        End Get
    End Property

    ''' <summary>
    ''' After a successful submit, CurrentPrepaidAmount in this record holds the combined amount
    ''' written to the database.
    ''' </summary>
    Public ReadOnly Property ResultPrepaidInfo() As PrepaidCardAmount_Data
        Get
            Return _changeToPrepaidInfo.CardInfo
        End Get
    End Property

    ''' <summary>
    ''' InitializeComponent must run first because the resizing and SetTextInControl touch controls;
    ''' the card data is shown later, in Load.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal changeStaffID As Integer, ByVal prepaidCardInfo As PrepaidCardAmount_Data)
        MyBase.New()

        Call InitializeComponent()

        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        Call clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)

        clsVariable = clsGlobalVariable
        _prepaidInfo = prepaidCardInfo
        _changeStaffID = changeStaffID

        Call SetTextInControl()
    End Sub

    ''' <summary>
    ''' Only Enter acts. When input locking is on and the timing check fails, the box is cleared and
    ''' the search is skipped. Otherwise the magnetic-reader format is stripped from the text before
    ''' the search.
    ''' </summary>
    Private Sub txtChangeToPrepaidCardNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtChangeToPrepaidCardNo.KeyPress
        Select Case e.KeyChar
            Case ChrW(13)
                If POSLockInputMember > 0 AndAlso Not CheckLockKeyInputMemberTime(dInputStartTime) Then
                    txtChangeToPrepaidCardNo.Text = ""
                    txtChangeToPrepaidCardNo.Select()
                    Exit Sub
                Else
                    Dim extractMsg As String = ""
                    txtChangeToPrepaidCardNo.Text = ExtractTextFromMagneticFormat(txtChangeToPrepaidCardNo.Text, POSMagneticReaderProperty, extractMsg)
                End If

                Call SearchPrepaidCardForChangeOrMerge()
        End Select
    End Sub

    ''' <summary>
    ''' Restarts the input timer on the first character after an empty box. Typing "1" hits Case 1;
    ''' pasting "1234" into an empty box hits Case Is &gt; 1 with bolZeroLenText True, so it also
    ''' restarts. Later keystrokes leave the time unchanged until the box is emptied again.
    ''' </summary>
    Private Sub txtChangeToPrepaidCardNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChangeToPrepaidCardNo.TextChanged
        If POSLockInputMember > 0 Then
            Select Case Len(txtChangeToPrepaidCardNo.Text)
                Case 0
                    bolZeroLenText = True
                Case 1
                    dInputStartTime = Now
                    bolZeroLenText = False
                Case Is > 1
                    If bolZeroLenText Then
                        dInputStartTime = Now
                        bolZeroLenText = False
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Rejects a blank number and the current card's own number, then looks up the trimmed number.
    ''' The KeyPress caller ignores the Boolean result.
    ''' </summary>
    Private Function SearchPrepaidCardForChangeOrMerge() As Boolean
        If Trim(txtChangeToPrepaidCardNo.Text) = "" Then
            Call MessageDialog(POSLanguageFunction.GetLanguageText(63, 20, "กรุณาใส่หมายเลขบัตร Prepaid"), POSLanguageFunction.GetLanguageText(20, 20, "Invalid Data"), _
                MessageBoxIcon.Information)
            Call txtChangeToPrepaidCardNo.Select()
            Return False
        ElseIf _prepaidInfo.CardNo = Trim(txtChangeToPrepaidCardNo.Text) Then
            Call MessageDialog(POSLanguageFunction.GetLanguageText(63, 34, "หมายเลขบัตร prepaid ที่ป้อนใหม่ไม่สามารถเป็นหมายเลขเดียวกับ prepaid ปัจจุบัน กรุณาใส่หมายเลข prepaid ใหม่"), POSLanguageFunction.GetLanguageText(20, 20, "Invalid Data"), _
                MessageBoxIcon.Information)
            Call txtChangeToPrepaidCardNo.Select()
            Return False
        End If

        _changeToPrepaidInfo = GetPrepaidCardDataForTopup(clsVariable, 0, Trim(txtChangeToPrepaidCardNo.Text), 0D)


        ' Without an HQ connection, the panels are not refreshed, so an earlier target stays
        ' displayed while submit is disabled.
        If _changeToPrepaidInfo.IsConnectToHQ Then
            Me.lblFooter.Text = ""
        Else
            Me.lblFooter.Text = POSLanguageFunction.GetLanguageText(63, 35, "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ !!")
            xcmdSubmit.Enabled = False
            Return False
        End If

        Call UpdateChangeToPrepaidCardInfoInTextBox()

        Return True
    End Function

    ''' <summary>
    ''' Shows the current card number and its amount formatted with StringFormat_Price, then
    ''' recomputes the total.
    ''' </summary>
    Private Sub UpdateCurrentPrepaidCardInfoInTextBox()
        txtCurrentPrepaidCardNo.Text = _prepaidInfo.CardNo
        txtCurrentPrepaidAmount.Text = Format(_prepaidInfo.CurrentPrepaidAmount, StringFormat_Price)

        Call CalculatePrepaidAfterChangeOrMergeInControl()
    End Sub

    ''' <summary>
    ''' Refreshes the target panel; it also runs from InitialPrepaidForChangeOrMerge on an empty
    ''' record.
    ''' </summary>
    Private Sub UpdateChangeToPrepaidCardInfoInTextBox()
        txtChangeToPrepaidCardNo.Text = _changeToPrepaidInfo.CardInfo.CardNo
        txtChangeToPrepaidAmount.Text = Format(_changeToPrepaidInfo.CardInfo.CurrentPrepaidAmount, StringFormat_Price)

        If _changeToPrepaidInfo.IsConnectToHQ = False Then
            lblPrepaidCardStatus.Text = ""
        Else
            ' A nonblank number with no positive CardID is a card not yet in the database (a
            ' change); a positive CardID is an existing card (a merge).
            If _changeToPrepaidInfo.CardInfo.CardID <= 0 And _changeToPrepaidInfo.CardInfo.CardNo <> "" Then
                lblPrepaidCardStatus.Text = POSLanguageFunction.GetLanguageText(70, 39, "-- ย้ายเงินไปยังบัตรใหม่ --")
            ElseIf _changeToPrepaidInfo.CardInfo.CardID > 0 Then
                lblPrepaidCardStatus.Text = POSLanguageFunction.GetLanguageText(70, 40, "-- รวมเงินจาก prepaid ปัจจุบันไปยัง prepaid นี้ --")
            Else
                lblPrepaidCardStatus.Text = ""
            End If
        End If

        Call CalculatePrepaidAfterChangeOrMergeInControl()

        ' This runs after the total calculation, so the HQ connection alone decides the final
        ' enabled state; CheckValidChangeOrMergePrepaid checks the total again before anything is
        ' written.
        If _changeToPrepaidInfo.IsConnectToHQ = False Then
            xcmdSubmit.Enabled = False
        Else
            xcmdSubmit.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Resets the target to an empty record so that CardInfo can be read by the panel updates
    ''' before any search.
    ''' </summary>
    Private Sub InitialPrepaidForChangeOrMerge()
        _changeToPrepaidInfo = New PrepaidCardForTopup_Data

        Call UpdateCurrentPrepaidCardInfoInTextBox()
        Call UpdateChangeToPrepaidCardInfoInTextBox()

        Call txtChangeToPrepaidCardNo.Select()
    End Sub

    ''' <summary>
    ''' A new card starts empty, so only an existing target adds its balance. With a current balance
    ''' of 150.00 and an existing target at 30.00, the total is 180.00; with a CardID of 0 it stays
    ''' 150.00.
    ''' </summary>
    Private Sub CalculatePrepaidAfterChangeOrMergeInControl()
        Dim curPrepaidAmountAfterChange As Decimal

        If _changeToPrepaidInfo.CardInfo.CardID <= 0 Then
            curPrepaidAmountAfterChange = _prepaidInfo.CurrentPrepaidAmount
        Else
            curPrepaidAmountAfterChange = _prepaidInfo.CurrentPrepaidAmount + _changeToPrepaidInfo.CardInfo.CurrentPrepaidAmount
        End If

        txtPrepaidTotalAmount.Text = Format(curPrepaidAmountAfterChange, StringFormat_Price)

        ''ถ้าหลังจากมีการเปลี่ยน หรือรวมเงินแล้วไม่ติดลบ จะกดตกลงได้
        If curPrepaidAmountAfterChange >= 0 Then
            xcmdSubmit.Enabled = True
        Else
            xcmdSubmit.Enabled = False
        End If
    End Sub

    Private Sub frmChangeMergePrepaidInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The dialog defaults to cancelled until a commit succeeds.
        _clickCancel = True
        bolZeroLenText = True

        Call InitialPrepaidForChangeOrMerge()

        Call txtChangeToPrepaidCardNo.SelectAll()
        ' Disabled after initialization, which may have enabled it, so a search is needed before
        ' submitting.
        xcmdSubmit.Enabled = False
    End Sub

    Private Sub SetTextInControl()
        grbCurrentPrepaid.Text = POSLanguageFunction.GetLanguageText(70, 23, "Prepaid ปัจจุบัน")
        lblCurrentPrepaidCardNo.Text = POSLanguageFunction.GetLanguageText(70, 11, "Card No :")
        lblCurrentPrepaidAmount.Text = POSLanguageFunction.GetLanguageText(70, 12, "จำนวนเงินปัจจุบัน :")
        grbChangeToPrepaid.Text = POSLanguageFunction.GetLanguageText(70, 24, "Prepaid ที่จะย้ายไปยัง")
        lblChangeToPrepaidCardNo.Text = POSLanguageFunction.GetLanguageText(70, 11, "Card No :")
        lblChangeToPrepaidAmount.Text = POSLanguageFunction.GetLanguageText(70, 12, "จำนวนเงินปัจจุบัน :")
        lblPrepaidTotalAmount.Text = POSLanguageFunction.GetLanguageText(70, 25, "จำนวนหลังเปลี่ยน :")
        lblPrepaidNote.Text = POSLanguageFunction.GetLanguageText(70, 15, "หมายเหตุ :")
        xcmdSubmit.Text = POSLanguageFunction.GetLanguageText(70, 19, "ตกลง")
        xcmdCancel.Text = POSLanguageFunction.GetLanguageText(70, 20, "ยกเลิก")

        ' The footer text ends up empty; it only gets the HQ warning when a search finds no
        ' connection.
        Me.lblFooter.Text = POSLanguageFunction.GetLanguageText(63, 35, "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ !!")
        Me.lblFooter.Text = ""

        lblHeader.Text = POSLanguageFunction.GetLanguageText(70, 26, "เปลี่ยนบัตรหรือรวมเงิน Prepaid")
        Me.Text = POSLanguageFunction.GetLanguageText(70, 27, "เปลี่ยนบัตรหรือรวมเงิน Prepaid")
    End Sub

    ''' <summary>
    ''' Requires a target card number and a note. It then reloads the current card by ID and level,
    ''' redraws the panels and rejects a negative after-change total.
    ''' </summary>
    Private Function CheckValidChangeOrMergePrepaid() As Boolean
        Dim canConnectToHQ As Boolean
        Dim errMsg As String = ""

        Dim curPrepaidAmountAfterChange As Decimal

        If _changeToPrepaidInfo.CardInfo.CardNo = "" Then
            Call MessageDialog(POSLanguageFunction.GetLanguageText(70, 36, "กรุณาใส่หมายเลขบัตร Prepaid ที่ต้องการย้ายข้อมูลไปยัง"), _
            POSLanguageFunction.GetLanguageText(20, 20, "Invalid Data"), MessageBoxIcon.Information)

            Call txtChangeToPrepaidCardNo.Select()
            Return False

        ElseIf Trim(txtNote.Text) = "" Then
            Call MessageDialog(POSLanguageFunction.GetLanguageText(70, 37, "กรุณาใส่หมายเหตุของการแก้ไข prepaid ด้วย"), _
            POSLanguageFunction.GetLanguageText(20, 20, "Invalid Data"), MessageBoxIcon.Information)

            Call txtNote.Select()
            Return False
        End If

        '1. Get current record snapshot first
        If GetPrepaidCardDataTableFromCardID(clsVariable, _prepaidInfo.CardID, _prepaidInfo.CardProductLevelID, _prepaidInfo, canConnectToHQ, errMsg) = False Then
            Call MessageDialog(errMsg, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If

        Call UpdateCurrentPrepaidCardInfoInTextBox()
        Call CalculatePrepaidAfterChangeOrMergeInControl()

        ' The total is parsed back from the text that CalculatePrepaidAfterChangeOrMergeInControl
        ' just formatted with StringFormat_Price.
        curPrepaidAmountAfterChange = CDec(txtPrepaidTotalAmount.Text)
        If curPrepaidAmountAfterChange < 0 Then
            Call MessageDialog(POSLanguageFunction.GetLanguageText(70, 38, "จำนวนเงินหลังปรับไม่สามารถน้อยกว่า 0 ได้ กรุณาตรวจสอบอีกครั้ง"), _
            POSLanguageFunction.GetLanguageText(20, 20, "Invalid Data"), MessageBoxIcon.Information)

            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs validation, then does all database writes in one transaction. Only after the commit
    ''' does it optionally notify HQ and close with _clickCancel False.
    ''' </summary>
    Private Sub xcmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSubmit.Click
        Dim ExpiredDate As String
        Dim Note As String
        Dim CardAmount As Decimal
        Dim CurrentAmount As Decimal
        Dim CurrentDate As String

        If CheckValidChangeOrMergePrepaid() Then
            Dim ChangeStatus As Integer
            Dim MyTrans As MySql.Data.MySqlClient.MySqlTransaction
            Dim ExceptionMessage As String
            Dim ErrorMessage As String

            ' Status 1 marks a change to a new card, which inherits the member and expiry date of
            ' the old card; status 2 marks a merge. The status is also stored in the move history.
            If _changeToPrepaidInfo.IsExistInDB = False Then
                ChangeStatus = 1

                _changeToPrepaidInfo.CardInfo.MemberID = _prepaidInfo.MemberID
                _changeToPrepaidInfo.CardInfo.MemberCode = _prepaidInfo.MemberCode
                _changeToPrepaidInfo.CardInfo.MemberFirstName = _prepaidInfo.MemberFirstName
                _changeToPrepaidInfo.CardInfo.MemberLastName = _prepaidInfo.MemberLastName
                _changeToPrepaidInfo.CardInfo.CardExpireDate = _prepaidInfo.CardExpireDate
                Note = "Change From " & _prepaidInfo.CardNo & " To " & _changeToPrepaidInfo.CardInfo.CardNo
            Else
                ChangeStatus = 2
                Note = "Merge From " & _prepaidInfo.CardNo & " To " & _changeToPrepaidInfo.CardInfo.CardNo
            End If

            ' For example, "Change From A To B : lost card", built from the two card numbers and
            ' the trimmed note.
            Note = Note & " : " & Trim(txtNote.Text)

            ' CardAmount is the after-change total from the panel; CurrentAmount is the old card's
            ' reloaded balance.
            CardAmount = CDec(txtPrepaidTotalAmount.Text)
            CurrentAmount = _prepaidInfo.CurrentPrepaidAmount

            ' One server timestamp is shared by every row written in this submit.
            CurrentDate = FormatDateTimeForMySQL(GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn))

            ExceptionMessage = ""

            ''3. ถ้ายังไม่มีข้อมูลบัตร Prepaid ใน Database ให้ทำการเพิ่มในคิวรี่เลย
            MyTrans = clsVariable.POSConn.BeginTransaction(System.Data.IsolationLevel.Serializable)
            ' Every write uses MyTrans. ExceptionMessage is set before each step so that the
            ' logged error names the step that failed.
            Try
                ' A new target gets the shop's ID as its level and a new ID issued inside the same
                ' transaction. It is inserted with zero amounts; its balance is set by
                ' UpdatePrepaidCardAmount below.
                If _changeToPrepaidInfo.IsExistInDB = False Then
                    ExceptionMessage = "Insert New PrepaidCardInfo For ChangeTo PrepaidInfo"

                    _changeToPrepaidInfo.CardInfo.CardProductLevelID = POSShopID
                    _changeToPrepaidInfo.CardInfo.CardID = GetNewPrepaidCardID(clsVariable.POSDBUtil, clsVariable.POSConn, MyTrans, POSShopID)

                    ' Date.MinValue means no expiry and is passed as the SQL literal NULL.
                    If _changeToPrepaidInfo.CardInfo.CardExpireDate = Date.MinValue Then
                        ExpiredDate = "NULL"
                    Else
                        ExpiredDate = FormatDateTimeForMySQL(_changeToPrepaidInfo.CardInfo.CardExpireDate)
                    End If

                    ''3.1 เพิ่มข้อมูล Prepaid ลงใน PrepaidCardInfo (ยกเว้นเงิน prepaid)
                    InsertNewPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, MyTrans, _changeToPrepaidInfo.CardInfo.CardID, _
                        _changeToPrepaidInfo.CardInfo.CardProductLevelID, _changeToPrepaidInfo.CardInfo.CardNo, 0D, 0D, _
                        _changeToPrepaidInfo.CardInfo.MemberID, ExpiredDate, CurrentDate, _changeStaffID)
                End If

                ' Both history rows use type 5. The old card receives -CurrentAmount and the
                ' target receives +CurrentAmount, so with a balance of 150.00 they are -150.00 and
                ' +150.00.
                ExceptionMessage = "Insert PrepaidCard Into For Current Prepaid"
                ''4. เพิ่มข้อมูลการตัดบัตร prepaid ลงใน prepaid
                Call InsertPrepaidHistoryIntoDatabase(clsVariable.POSDBUtil, clsVariable.POSConn, MyTrans, POSComputerID, _
                    _prepaidInfo.CardID, _prepaidInfo.CardProductLevelID, 5, -CurrentAmount, _
                    _prepaidInfo.CurrentPrepaidAmount, 0, 0, 0, POSShopID, CStr(POSShopProperty("ProductLevelCode")), _
                    CStr(POSShopProperty("ProductLevelName")), "", POSCurrentDate, _prepaidInfo.MemberID, _changeStaffID, Note, CurrentDate)

                ExceptionMessage = "Insert PrepaidCard Into For ChangeTo Prepaid"
                Call InsertPrepaidHistoryIntoDatabase(clsVariable.POSDBUtil, clsVariable.POSConn, MyTrans, POSComputerID, _
                    _changeToPrepaidInfo.CardInfo.CardID, _changeToPrepaidInfo.CardInfo.CardProductLevelID, 5, CurrentAmount, _
                    _changeToPrepaidInfo.CardInfo.CurrentPrepaidAmount, 0, 0, 0, POSShopID, CStr(POSShopProperty("ProductLevelCode")), _
                    CStr(POSShopProperty("ProductLevelName")), "", POSCurrentDate, _prepaidInfo.MemberID, _changeStaffID, Note, CurrentDate)

                ' The target balance is set to the computed total rather than incremented, so a
                ' merge of 150.00 into 30.00 stores 180.00.
                ExceptionMessage = "Update Amount In ChangeTo PrepaidCardInfo"
                ''5.1 Update จำนวนเงิน prepaid ใหม่ ณ ปัจจุบัน
                Call UpdatePrepaidCardAmount(clsVariable.POSDBUtil, clsVariable.POSConn, MyTrans, _changeToPrepaidInfo.CardInfo.CardID, _
                    _changeToPrepaidInfo.CardInfo.CardProductLevelID, CardAmount, CurrentDate)

                ' Records the old card's ID, level and number on the target row.
                Call UpdateOldCardIDInPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, MyTrans, _changeToPrepaidInfo.CardInfo.CardID, _
                    _changeToPrepaidInfo.CardInfo.CardProductLevelID, _prepaidInfo.CardID, _prepaidInfo.CardProductLevelID, _prepaidInfo.CardNo, CurrentDate)


                ' The old card's row is removed only after its balance has been moved and
                ' recorded.
                ExceptionMessage = "Delete Current PrepaidCardInfo"
                ''6. ลบบัตร Prepaid เดิมออก จาก PrepaidCardInfo เพราะเปลี่ยนเป็นบัตรใหม่แล้ว
                Call DeletePrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, MyTrans, _prepaidInfo.CardID, _prepaidInfo.CardProductLevelID, CurrentDate)

                ' Logs both cards with their prior balances, the resulting total and the
                ' change/merge status.
                ExceptionMessage = "Insert MoveTo PrepaidCard"
                ''7. บันทึกการย้ายเงินเข้าบัตรใบใหม่ใน PrepaidMoveCard
                Call InsertPrepaidMoveCardHistoryIntoDatabase(clsVariable.POSDBUtil, clsVariable.POSConn, MyTrans, POSComputerID, _
                        _prepaidInfo.CardID, _prepaidInfo.CardProductLevelID, _prepaidInfo.CurrentPrepaidAmount, _
                        _changeToPrepaidInfo.CardInfo.CardID, _changeToPrepaidInfo.CardInfo.CardProductLevelID, _
                        _changeToPrepaidInfo.CardInfo.CurrentPrepaidAmount, CardAmount, POSCurrentDate, ChangeStatus, _
                        POSShopID, CStr(POSShopProperty("ProductLevelCode")), CStr(POSShopProperty("ProductLevelName")), _changeStaffID, Note, CurrentDate)

                MyTrans.Commit()

            Catch ex As Exception
                ' Rolls back, shows the full exception text and logs it with the failed step. The
                ' form stays open with _clickCancel unchanged.
                MyTrans.Rollback()

                ''Show Msg
                ErrorMessage = ex.ToString()
                Call MessageDialog(ErrorMessage, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)

                ''Keep Error Message in Database
                ErrorMessage = "Error When Change/ Merge Prepaid Amount : " & ExceptionMessage & " : " & ex.ToString()
                InsertErrorDetail(clsVariable.POSDBUtil, clsVariable.POSConn, ErrorMessage)

                Exit Sub

            End Try

            ''8. Send Info to HQ
            If POSPrepaidFeatureType = 2 Then
                ' Runs only after the commit, so the local changes stand whatever this call does.
                ' The two arrays are parallel: index 0 is the old card and index 1 is the target.
                Dim CardIDList() As Integer
                ReDim CardIDList(1)
                CardIDList(0) = _prepaidInfo.CardID
                CardIDList(1) = _changeToPrepaidInfo.CardInfo.CardID

                Dim ProductLevelIDList() As Integer
                ReDim ProductLevelIDList(1)
                ProductLevelIDList(0) = _prepaidInfo.CardProductLevelID
                ProductLevelIDList(1) = _changeToPrepaidInfo.CardInfo.CardProductLevelID

                ErrorMessage = ""
                Call SendPrepaidCardInfoToHQViaClsWebService(clsVariable.POSDBUtil, clsVariable.POSConn, CardIDList, ProductLevelIDList, ErrorMessage)

            End If

            ' Keeps the cached target amount in step with the database for ResultPrepaidInfo.
            _changeToPrepaidInfo.CardInfo.CurrentPrepaidAmount = CardAmount

            _clickCancel = False

            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Closes without writing anything, reporting a cancellation.
    ''' </summary>
    Private Sub xcmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCancel.Click
        _clickCancel = True
        Me.Close()
    End Sub

End Class
