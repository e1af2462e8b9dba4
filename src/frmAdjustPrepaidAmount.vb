Imports System.Windows.Forms
Imports System.Data

Imports FrontUtil.clsUtilData
Imports FrontUtil.POSLanguageFunction
Imports POSOPOSPrintUtil
Imports POSDBSQLFront.POSUtilSQL
Imports POSAuthorizeAndMessageModule
Imports POSMySQL
Imports MySql.Data.MySqlClient
Imports clsAdjustFormAndControl.AdjustForm
Imports pRoMiSeUtil.pRoMiSeUtil

''' <summary>
''' Screen for adding to, refunding or setting a prepaid card balance. On submit it saves a history
''' row and the new balance in one transaction, and where configured sends the card to head office.
''' </summary>
Friend Class frmAdjustPrepaidAmount
    Inherits System.Windows.Forms.Form


    ' ตัวแปรสำหรับบอกว่า ผู้ใช้ คลิกที่ปุ่ม ยกเลิก หรือ ตกลง
    ' ถ้า ผู้ใช้ คลิกที่ปุ่ม ยกเลิก ค่าตัวแปรนี้ จะเป็น จริง
    ' ถ้า ผู้ใช้ คลิกที่ปุ่ม ตกลง ค่าตัวแปรนี้ จะเป็น เท็จ
    Private _clickCancel As Boolean

    Private clsVariable As ClassGlobalVariable

    'ตัวแปรเก็บรหัสพนักงานที่ทำการปรับปรุงข้อมูล
    Private _adjustStaffID As Integer

    'ตัวแปรเก็บข้อมูลบัตร Prepaid
    Private _prepaidInfo As PrepaidCardAmount_Data

    ''' <summary>
    ''' Base size before scaling by screen resolution in the constructor.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 630
    Private Const FORM_HEIGHT As Integer = 612

    ''' <summary>
    ''' The box the keypad writes into. Only txtAdjustAmount is ever assigned.
    ''' </summary>
    Private txtTarget As TextBox

    ''' <summary>
    ''' True unless a submit completed successfully.
    ''' </summary>
    Public ReadOnly Property ClickCancel() As Boolean
        Get
            Return _clickCancel
        End Get
    End Property

    ''' <summary>
    ''' After a successful submit, CurrentPrepaidAmount holds the saved balance.
    ''' </summary>
    Public ReadOnly Property PrepaidInfo() As PrepaidCardAmount_Data
        Get
            Return _prepaidInfo
        End Get
    End Property

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, _
                   ByVal adjustStaffID As Integer, _
                   ByVal prepaidInfo As PrepaidCardAmount_Data)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.Size = AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        AdjustControlByScreenResolution(Me)

        clsVariable = clsGlobalVariable

        _adjustStaffID = adjustStaffID

        _prepaidInfo = prepaidInfo

        ' This must run before Load. It fills cboCardExpireDate, and
        ' UpdatePrepaidCardInfoInTextBox writes Items(0), which needs at least one item. The
        ' handlers below expect index 0 to hold the shown date and indices 1 and 2 to be further
        ' choices.
        SetTextInControl()

    End Sub


    '*************************************************************************************
    'Procedure 	: ClearAdjustAmountInControl
    'Input		:
    'Output		: 
    'Return		: 
    'Comment	: Clear Adjust Amount and Note in Control 
    '*************************************************************************************
    Private Sub ClearAdjustAmountInControl()

        ' Resets the mode to "add", so a mode is always checked after initialisation.
        txtAdjustAmount.Text = ""
        txtNote.Text = ""
        optAddAmount.Checked = True
        optAdjustToAmount.Checked = False
        optReduceAmount.Checked = False

    End Sub

    '*************************************************************************************
    'Procedure 	: UpdatePrepaidCardInfoInTextBox
    'Input		:
    'Output		: 
    'Return		: 
    'Comment	: Update Prepaid Card Information to TextBox
    '*************************************************************************************
    Private Sub UpdatePrepaidCardInfoInTextBox()

        '*********************** Update Card Prepaid into Window ***********************
        txtPrepaidCardNo.Text = _prepaidInfo.CardNo

        txtCurrentPrepaidAmount.Text = Format(_prepaidInfo.CurrentPrepaidAmount, StringFormat_Price)

        ' An unset DateTime is taken as "no expiry date" and shown as "-". The "-" is checked
        ' again when the calendar opens.
        If _prepaidInfo.CardExpireDate = New System.DateTime Then
            cboCardExpireDate.Items(0) = "-"
        Else
            cboCardExpireDate.Items(0) = _
                Format(_prepaidInfo.CardExpireDate, StringFormat_Date)
        End If

        ' Setting index 0 raises SelectedIndexChanged only if the index actually changes; when it
        ' does, the calendar is hidden.
        cboCardExpireDate.SelectedIndex = 0

        '*********************** Active Adjust Prepaid ****************************
        xcmdSubmit.Enabled = True
        '*********************** End - Active Adjust Prepaid ****************************

    End Sub


    '*************************************************************************************
    'Procedure 	: InitialPrepaidInfoForAdjustAmount
    'Input		:
    'Output		: 
    'Return		: 
    'Comment	: Initial Prepaid Information for Adjust Amount
    '*************************************************************************************
    Private Sub InitialPrepaidInfoForAdjustAmount()

        ' The expiry controls are hidden on this form, but their handlers stay wired.
        lblCardExpireDate.Visible = False
        cboCardExpireDate.Visible = False
        ClearAdjustAmountInControl()
        UpdatePrepaidCardInfoInTextBox()
        CalculatePrepaidAfterAdjustAmountInControl()
        txtAdjustAmount.Select()

    End Sub

    '*************************************************************************************
    'Procedure 	: frmAdjustPrepaidAmount_Load
    'Input		:
    'Output		: 
    'Return		: 
    'Comment	: Initialize Prepaid Information in Control
    '*************************************************************************************
    Private Sub frmAdjustPrepaidAmount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Starts as True, so closing the window any way other than a successful submit reads as a
        ' cancel.
        _clickCancel = True

        txtTarget = txtAdjustAmount
        InitialPrepaidInfoForAdjustAmount()

        '************************ Disable Submit Button ********************************
        txtPrepaidCardNo.SelectAll()
        ' The initial setup enables Submit, and this line turns it off again. It comes back on
        ' only when the total is recalculated by the keypad, Enter, leaving the amount box or
        ' changing the option.
        xcmdSubmit.Enabled = False

    End Sub

    '*************************************************************************************
    'Procedure 	: SetTextInControl
    'Input		:
    'Output		: 
    'Return		: 
    'Comment	: Set Language Value Into Control
    '*************************************************************************************
    Private Sub SetTextInControl()

        'Use FrontUtil Function - Set Language Text ComboBox
        SetTextInChangeDateComboBox(cboCardExpireDate)

        'Set Language Database
        lblPrepaidCardNo.Text = GetLanguageText(70, 11, "Card No :")
        lblCurrentPrepaidAmount.Text = GetLanguageText(70, 12, "จำนวนเงินปัจจุบัน :")
        lblTopupAmount.Text = GetLanguageText(70, 13, "จำนวนเงิน :")
        lblPrepaidTotalAmount.Text = GetLanguageText(70, 14, "จำนวนหลังแก้ไข :")
        lblCardExpireDate.Text = GetLanguageText(70, 4, "วันหมดอายุ :")
        lblPrepaidNote.Text = GetLanguageText(70, 15, "หมายเหตุ :")
        optAddAmount.Text = GetLanguageText(70, 16, "เพิ่มเงิน")
        optReduceAmount.Text = GetLanguageText(70, 17, "คืนเงิน")
        optAdjustToAmount.Text = GetLanguageText(70, 18, "ปรับจำนวนเงิน")

        cmdKeyPadZero.Text = "0"
        cmdKeyPadOne.Text = "1"
        cmdKeyPadTwo.Text = "2"
        cmdKeyPadThree.Text = "3"
        cmdKeyPadFour.Text = "4"
        cmdKeyPadFive.Text = "5"
        cmdKeyPadSix.Text = "6"
        cmdKeyPadSeven.Text = "7"
        cmdKeyPadEight.Text = "8"
        cmdKeyPadNine.Text = "9"
        cmdKeyPadClear.Text = "C"
        cmdKeyPadBack.Text = "<<"
        xcmdSubmit.Text = GetLanguageText(70, 19, "ตกลง")
        xcmdCancel.Text = GetLanguageText(70, 20, "ยกเลิก")

        lblHeader.Text = GetLanguageText(70, 21, "ปรับปรุงจำนวนเงิน Prepaid")

        Me.Text = GetLanguageText(70, 22, "ปรับปรุงจำนวนเงิน Prepaid")

    End Sub

    '*************************************************************************************
    'Procedure   : cboCardExpireDate_SelectedIndexChanged
    'Input       : sender As System.Object, e As System.EventArgs
    'Output      : 
    'Return      : 
    'Comment     : Show Month Calendar when user click on ComboBox Date 
    '              Labour Date 07/11/2007
    '*************************************************************************************
    Private Sub cboCardExpireDate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCardExpireDate.SelectedIndexChanged

        Select Case Me.cboCardExpireDate.SelectedIndex
            Case 0
                'User choose Date Format "-"

                mcdExpireDate.Visible = False

            Case 1
                'User choose Expire Date

                Me.mcdExpireDate.Left = Me.cboCardExpireDate.Left
                ' The calendar's bottom edge is lined up with the combo's bottom edge, so the
                ' calendar opens upward. Example: combo top 375 and height 27, calendar height
                ' 162, so the calendar top is 375 - (162 - 27) = 240.
                Me.mcdExpireDate.Top = Me.cboCardExpireDate.Top - (Me.mcdExpireDate.Height - Me.cboCardExpireDate.Height)
                Me.mcdExpireDate.BringToFront()
                If Me.cboCardExpireDate.Items(0) = "-" Then
                    Me.mcdExpireDate.SelectionStart = POSCurrentDate
                Else
                    ' Items(0) holds a date formatted with StringFormat_Date and relies on
                    ' implicit conversion back to a date, so that format must stay parseable.
                    Me.mcdExpireDate.SelectionStart = Me.cboCardExpireDate.Items(0)
                End If

                Me.mcdExpireDate.Visible = True

            Case 2
                'User choose Auto Change Date (Static Card)

                mcdExpireDate.Visible = False

                ' Setting index 0 raises SelectedIndexChanged again, and that pass goes through
                ' Case 0.
                Me.cboCardExpireDate.Items(0) = "-"
                Me.cboCardExpireDate.SelectedIndex = 0
        End Select

    End Sub

    '*************************************************************************************
    'Procedure   : mcdExpireDate_DateSelected
    'Input       : sender As Object, e As System.Windows.Forms.DateRangeEventArgs 
    'Output      : 
    'Return      : 
    'Comment     : Put selected date into ComboBox Date 
    '              Labour Date 07/11/2007
    '*************************************************************************************
    Private Sub mcdExpireDate_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles mcdExpireDate.DateSelected

        Me.mcdExpireDate.Visible = False
        Me.cboCardExpireDate.Items(0) = Format(Me.mcdExpireDate.SelectionStart, StringFormat_Date)
        ' Setting index 0 re-enters the handler through Case 0 and hides the calendar again.
        Me.cboCardExpireDate.SelectedIndex = 0
        Me.cboCardExpireDate.Select()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadClear_Click
    'Input       : sender As System.Object, e As System.EventArgs
    'Output      : 
    'Return      : 
    'Comment     : Handle Clear Key Event
    '*************************************************************************************
    Private Sub cmdKeyPadClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadClear.Click

        txtTarget.Text = ""
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadBack_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle Back KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadBack.Click

        If txtTarget.Text <> "" Then
            ' This always removes the last character, whatever the caret position. The digit keys
            ' insert at the caret.
            txtTarget.Text = Mid(txtTarget.Text, 1, Len(txtTarget.Text) - 1)
        End If
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadZero_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle Zero KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadZero.Click

        ' The digit replaces the current selection at the caret. The keypad has no decimal point,
        ' so decimals can only be typed.
        txtTarget.SelectedText = "0"
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadOne_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle One KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadOne.Click

        txtTarget.SelectedText = "1"
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadTwo_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle Two KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadTwo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadTwo.Click

        txtTarget.SelectedText = "2"
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadThree_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle Three KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadThree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadThree.Click

        txtTarget.SelectedText = "3"
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadFour_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle Four KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadFour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadFour.Click

        txtTarget.SelectedText = "4"
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadFive_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle Five KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadFive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadFive.Click

        txtTarget.SelectedText = "5"
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadSix_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle Six KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadSix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadSix.Click

        txtTarget.SelectedText = "6"
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadSeven_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle Seven KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadSeven_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadSeven.Click

        txtTarget.SelectedText = "7"
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadEight_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle Eight KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadEight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadEight.Click

        txtTarget.SelectedText = "8"
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure   : cmdKeyPadNine_Click
    'Input       : ByVal sender As System.Object, ByVal e As System.EventArgs)
    'Output      : 
    'Return      : 
    'Comment     : Handle Nine KeyPad Event
    '*************************************************************************************
    Private Sub cmdKeyPadNine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyPadNine.Click

        txtTarget.SelectedText = "9"
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure 	: txtPayAmount_Enter
    'Input		:
    'Output		: 
    'Return		: 
    'Comment	: Set Target to Adjust Amount Textbox
    '*************************************************************************************
    Private Sub txtPayAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdjustAmount.Enter

        'Set Target to Adjust Amount Textbox
        txtTarget = txtAdjustAmount

    End Sub

    '*************************************************************************************
    'Procedure 	: txtAdjustAmount_Leave
    'Input		: Sender As Object, e As System.EventArgs
    'Output		: 
    'Return		: 
    'Comment	: Calculate Prepaid Amount after Leave Adjust Amount TextBox
    '*************************************************************************************
    Private Sub txtAdjustAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdjustAmount.Leave

        ' Recalculating on Leave covers amounts typed from the keyboard, which do not go through
        ' the keypad handlers.
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

    '*************************************************************************************
    'Procedure 	: txtAdjustAmount_KeyPress
    'Input		: ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs
    'Output		: 
    'Return		: 
    'Comment	: Handle when press Enter Key and Check Only Numeric Key 
    '*************************************************************************************
    Private Sub txtAdjustAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAdjustAmount.KeyPress

        ' Only typed characters are filtered here. Text set by the keypad or by pasting is not, so
        ' the calculation and validation still test IsNumeric.
        Select Case e.KeyChar
            Case ChrW(Keys.Enter)
                'ถ้า กด Enter
                CalculatePrepaidAfterAdjustAmountInControl()
                ' Enter moves on to the note only when some amount is present.
                If txtAdjustAmount.Text <> "" Then
                    txtNote.Select()
                End If

            Case "0"c To "9"c
                ' Do Nothing
            Case ChrW(Keys.Back)
                ' Do Nothing

            Case "."c
                ' Only one decimal point is allowed, at any position. A lone "." is not numeric
                ' and counts as 0 in the calculation.
                If InStr(txtAdjustAmount.Text, ".") > 0 Then
                    e.Handled = True
                End If
            Case Else
                e.Handled = True
        End Select

    End Sub

    '*************************************************************************************
    'Procedure 	: CalculatePrepaidAfterAdjustAmountInControl
    'Input		: 
    'Output		: 
    'Return		: 
    'Comment	: Calculate Prepaid Amount after Adjust
    '*************************************************************************************
    Private Sub CalculatePrepaidAfterAdjustAmountInControl()

        Dim adjustPrepaidAmount As Decimal
        Dim prepaidTotalAmount As Decimal

        ' Empty or non-numeric input counts as 0. The total then equals the balance for add and
        ' refund, and 0 for "adjust to".
        If IsNumeric(txtAdjustAmount.Text) = False Then
            'กรณี txtAdjustAmount เป็นค่าว่าง
            ' ให้ adjustPrepaidAmount = 0
            adjustPrepaidAmount = CDec(0)
        Else
            adjustPrepaidAmount = CDec(txtAdjustAmount.Text)
        End If

        ' Example with balance 150.00 and an entry of 30: add gives 180.00, refund gives 120.00,
        ' and "adjust to" gives 30.00.
        If optAddAmount.Checked = True Then
            'กรณีเป็น การเพิ่มจำนวนเงิน
            ' จะเอา จำนวนเงินที่ใส่ในช่อง txtAdjustAmount ไปบวก กับ จำนวนเงินที่ลูกค้าจ่าย (CurrentPrepaidAmount)
            prepaidTotalAmount = CDec(_prepaidInfo.CurrentPrepaidAmount + adjustPrepaidAmount)
        ElseIf optReduceAmount.Checked = True Then
            'กรณีเป็น การคืนจำนวนเงิน
            ' จะเอา จำนวนเงินที่ลูกค้าจ่าย (CurrentPrepaidAmount) ไปลบ ด้วย จำนวนเงินที่ใส่ในช่อง txtAdjustAmount 
            prepaidTotalAmount = CDec(_prepaidInfo.CurrentPrepaidAmount - adjustPrepaidAmount)
        ElseIf optAdjustToAmount.Checked = True Then
            'กรณีเป็น การปรับจำนวนเงิน
            ' จะเอา จำนวนเงินที่ใส่ในช่อง txtAdjustAmount เป็นจำนวนเงินหลังแก้ไข
            prepaidTotalAmount = CDec(adjustPrepaidAmount)
        Else
            ' Reached only if no option is checked. ClearAdjustAmountInControl always checks
            ' "add", so the balance is left unchanged.
            prepaidTotalAmount = CDec(_prepaidInfo.CurrentPrepaidAmount)
        End If

        txtPrepaidTotalAmount.Text = Format(prepaidTotalAmount, StringFormat_Price)

        ' Submit is enabled for any total of zero or more, so emptying the card to 0.00 is
        ' allowed.
        If prepaidTotalAmount >= CDec(0) Then
            xcmdSubmit.Enabled = True
        Else
            xcmdSubmit.Enabled = False
        End If

        ' With no amount, focus is asked back to the amount box. This also happens when this runs
        ' from the box's Leave handler or an option change.
        If adjustPrepaidAmount = CDec(0) Then
            txtAdjustAmount.Select()
        End If

    End Sub

    '*************************************************************************************
    'Procedure 	: CheckValidAdjustPrepaid
    'Input		: 
    'Output		: 
    'Return		: 
    'Comment	: Check Valid Adjust Prepaid
    '*************************************************************************************
    Private Function CheckValidAdjustPrepaid() As Boolean

        Dim prepaidTotalAmount As Decimal
        Dim errorMessage As String = ""

        ' The checks run in order: empty amount, non-numeric amount, blank note, then a negative
        ' total after the card is read again. Each failure puts focus on the field at fault.
        If txtAdjustAmount.Text = "" Then
            POSFrontAuthorizeAndMessage.MessageDialog(GetLanguageText(70, 32, "กรุณาใส่จำนวนเงินที่ต้องการแก้ไข"), _
                                                      GetLanguageText(20, 20, "Invalid Data"), _
                                                      MessageBoxIcon.Information)
            txtAdjustAmount.Select()
            Return False
        End If

        If IsNumeric(txtAdjustAmount.Text) = False Then
            POSFrontAuthorizeAndMessage.MessageDialog(GetLanguageText(70, 33, "จำนวนเงินที่ต้องเป็นตัวเลขเท่านั้น"), _
                                                      GetLanguageText(20, 20, "Invalid Data"), _
                                                      MessageBoxIcon.Information)
            txtAdjustAmount.Select()
            Return False
        End If

        ' A note made only of spaces is rejected. The saved note is trimmed the same way.
        If Trim(txtNote.Text) = "" Then
            POSFrontAuthorizeAndMessage.MessageDialog(GetLanguageText(70, 34, "กรุณาใส่หมายเหตุของการแก้ไขจำนวนเงินด้วย"), _
                                                      GetLanguageText(20, 20, "Invalid Data"), _
                                                      MessageBoxIcon.Information)
            txtNote.Select()
            Return False
        End If

        '****************** Check Prepaid Current Amount ******************
        Dim canConnectToHQ As Boolean

        ' The card is read again before the final check. Both the window and the total below are
        ' rebuilt from _prepaidInfo, so the negative-balance test uses whatever balance this call
        ' leaves there, not the one shown when the form opened.
        If PrepaidCardModule.GetPrepaidCardDataTableFromCardID(clsVariable, _
                                               _prepaidInfo.CardID, _
                                               _prepaidInfo.CardProductLevelID, _
                                               _prepaidInfo, _
                                               canConnectToHQ, _
                                               errorMessage) = False Then
            POSFrontAuthorizeAndMessage.MessageDialog(errorMessage, GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If

        '*********************** Update Card Prepaid into Window ***********************
        Call UpdatePrepaidCardInfoInTextBox()

        '************************** Display Prepaid Amount after Adjust ******************
        Call CalculatePrepaidAfterAdjustAmountInControl()

        '*********************** Check Money Less than Prepaid Amount ***********************
        prepaidTotalAmount = CDec(txtPrepaidTotalAmount.Text)
        ' The total is read back from the label's formatted text, so it carries the rounding of
        ' StringFormat_Price, and that format must parse back with CDec.
        If prepaidTotalAmount < CDec(0) Then

            POSFrontAuthorizeAndMessage.MessageDialog(GetLanguageText(70, 35, "จำนวนเงินหลังปรับไม่สามารถน้อยกว่า 0 ได้ กรุณาตรวจสอบอีกครั้ง"), _
                                                      GetLanguageText(20, 20, "Invalid Data"), _
                                                      MessageBoxIcon.Information)
            txtAdjustAmount.Select()
            Return False

        End If

        Return True

    End Function

    '*************************************************************************************
    'Procedure 	: xcmdSubmit_Click
    'Input		: sender As Object, e As System.EventArgs 
    'Output		: 
    'Return		: 
    'Comment	: Handle When Submit Button is Clicked
    '*************************************************************************************
    Private Sub xcmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSubmit.Click

        Dim prepaidTotalAmount As Decimal                   'ยอดเงิน Prepaid ที่ถูก ปรับเพิ่ม ลด จำนวนเงิน ไปแล้ว
        Dim errorMessage As String
        Dim adjustPrepaidAmount As Decimal
        Dim dbTime As String
        Dim myTrans As MySqlTransaction                      'Transaction สำหรับ Lock Table

        '*********************** Check Valid Adjust Prepaid ***********************
        If CheckValidAdjustPrepaid() = False Then
            Exit Sub
        End If

        '****************** Update Prepaid Amount ******************
        prepaidTotalAmount = CDec(txtPrepaidTotalAmount.Text)
        ' The history stores the signed change, new total minus the balance before the change,
        ' whatever mode was chosen. Example: balance 150.00, refund 30 gives a total of 120.00 and
        ' a change of -30.00; "adjust to" 200 gives +50.00.
        adjustPrepaidAmount = CDec(prepaidTotalAmount - _prepaidInfo.CurrentPrepaidAmount)

        ' The timestamp comes from the database server, not the till clock.
        dbTime = FormatDateTimeForMySQL(GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn))

        'Lock Table Prepaid
        myTrans = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
        ' The history insert and the balance update share myTrans, so they are committed together
        ' or rolled back together. The transaction is opened at Serializable isolation before this
        ' block.
        Try
            ' The balance is read again inside the transaction, so a change made at another
            ' terminal since the check is kept: "adjust to" moves it to the total entered, add and
            ' refund apply their change to it.
            Dim storedAmount As Decimal = CDec(PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, myTrans, _prepaidInfo.CardID, _prepaidInfo.CardProductLevelID).Rows(0)("CurrentAmountMoney"))
            If optAdjustToAmount.Checked Then adjustPrepaidAmount = prepaidTotalAmount - storedAmount Else prepaidTotalAmount = storedAmount + adjustPrepaidAmount
            _prepaidInfo.CurrentPrepaidAmount = storedAmount
            ' Both writes get the same server time in dbTime. The history row receives the balance
            ' before the change together with the signed change.
            Call PrepaidCardSQL.InsertPrepaidHistoryIntoDatabase(clsVariable.POSDBUtil, _
                                                  clsVariable.POSConn, _
                                                  myTrans, _
                                                  POSComputerID, _
                                                  _prepaidInfo.CardID, _
                                                  _prepaidInfo.CardProductLevelID, _
                                                  5, _
                                                  adjustPrepaidAmount, _
                                                  _prepaidInfo.CurrentPrepaidAmount, _
                                                  0, 0, 0, _
                                                  POSShopID, _
                                                  POSShopProperty.Item("ProductLevelCode"), _
                                                  POSShopProperty.Item("ProductLevelName"), _
                                                  "", POSCurrentDate, _
                                                  _prepaidInfo.MemberID, _
                                                  _adjustStaffID, _
                                                  Trim(txtNote.Text), dbTime)

            ' This writes the absolute new balance, not an increment.
            Call PrepaidCardSQL.UpdatePrepaidCardAmount(clsVariable.POSDBUtil, _
                                         clsVariable.POSConn, myTrans, _
                                         _prepaidInfo.CardID, _
                                         _prepaidInfo.CardProductLevelID, _
                                         prepaidTotalAmount, dbTime)

            myTrans.Commit()

        Catch ex As Exception
            'In case Found Error
            myTrans.Rollback()

            ' Any exception from either write lands here after rollback. The user sees the full
            ' exception text, and a prefixed copy is logged through the same connection.
            errorMessage = ex.ToString

            POSFrontAuthorizeAndMessage.MessageDialog(errorMessage, _
                                                      GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), _
                                                      MessageBoxIcon.Exclamation)

            'Generate Error String
            errorMessage = "Error When Adjust Prepaid Amount : " & ex.ToString
            Call InsertErrorDetail(clsVariable.POSDBUtil, clsVariable.POSConn, errorMessage)

            ' On failure the form stays open, ClickCancel stays True and _prepaidInfo keeps the
            ' balance read last.
            Exit Sub
        End Try

        ' The send to head office runs only after the local commit and outside the transaction.
        ' Its errorMessage is not read afterwards, so a failed send does not undo the local change
        ' or stop the form from closing.
        If POSPrepaidFeatureType = 2 Then
            'ถ้าระบบ Link to HQ ผ่าน Web Service
            'ให้ ส่งยอดเงิน Prepaid Card ขึ้น Server ทันที

            Dim transID(0) As Integer
            ' The send takes parallel arrays of card ID and product level; here each holds the
            ' single card just changed.
            Dim prodLevelID(0) As Integer

            transID(0) = _prepaidInfo.CardID
            prodLevelID(0) = _prepaidInfo.CardProductLevelID

            errorMessage = ""
            Call PrepaidCardModule.SendPrepaidCardInfoToHQViaClsWebService(clsVariable.POSDBUtil, _
                                                         clsVariable.POSConn, _
                                                         transID, prodLevelID, _
                                                         errorMessage)

        End If

        ' The in-memory balance is updated only on the success path, so callers reading
        ' PrepaidInfo see the saved value.
        _prepaidInfo.CurrentPrepaidAmount = prepaidTotalAmount

        ' ClickCancel becomes False only here, after a successful save.
        _clickCancel = False 'คลิกปุ่มตกลง
        Me.Close()  'ปิดหน้าจอ

    End Sub

    '*************************************************************************************
    'Procedure 	: xcmdCancel_Click
    'Input		: sender As Object, e As System.EventArgs
    'Output		: 
    'Return		: 
    'Comment	: Handle when press Cancel button
    '*************************************************************************************
    Private Sub xcmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCancel.Click
        _clickCancel = True 'คลิกปุ่มยกเลิก
        Me.Close()
    End Sub

    '*************************************************************************************
    'Procedure   : optAdjustAmount_CheckedChanged
    'Input       : sender As System.Object, e As System.EventArgs
    'Output      : 
    'Return      : 
    'Comment     : Calculate Prepaid Total Amount when user click to the Add/Adjust/Reduce Amount Radio Button
    '              Labour Date 13/11/2007
    '*************************************************************************************
    Private Sub optAdjustAmount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAddAmount.CheckedChanged, optAdjustToAmount.CheckedChanged, optReduceAmount.CheckedChanged

        ' This handles all three options. CheckedChanged fires for the option cleared and for the
        ' option set, so the total is recalculated twice per switch, with the same result.
        CalculatePrepaidAfterAdjustAmountInControl()

    End Sub

End Class
