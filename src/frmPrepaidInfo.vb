' Looks up a prepaid card from a typed or swiped number, shows its balance, expiry date and
' member, and lets an authorized staff member edit the amount or change/merge the card. Pressing
' Enter in the card box optionally checks how long entry took, extracts the number from magnetic
' format, then runs SearchPrepaidCardInfo. That search fills _prepaidCardInfo and shows it through
' InsertPrepaidInfoInControl. The two action buttons are enabled only after a successful lookup,
' and each replaces _prepaidCardInfo with its dialog's result before showing it again. TextChanged
' and KeyPress share bolZeroLenText and dInputStartTime to time card entry.
Imports clsAdjustFormAndControl
Imports FrontUtil
Imports POSTypeClass

Friend Class frmPrepaidInfo

#Region " Windows Form Designer generated code "

	Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

        ' The fixed design size from FORM_WIDTH and FORM_HEIGHT is scaled to the screen before the
        ' controls themselves are scaled.
        Dim s As New System.Drawing.Size(FORM_WIDTH, FORM_HEIGHT)
		Me.Size = AdjustForm.AdjustSizeByScreenResolution(s)

		'Add any initialization after the InitializeComponent() call

		AdjustForm.AdjustControlByScreenResolution(Me)
		' The global variable object is kept for the card search and is passed to both edit
		' dialogs.
		clsVariable = clsGlobalVariable
		SetTextInControl()
	End Sub

#End Region

    Private Sub txtPrepaidCardNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrepaidCardNo.KeyPress
        Select Case e.KeyChar
            Case ChrW(Keys.Enter)
                ' When POSLockInputMember is above zero, CheckLockKeyInputMemberTime is given the
                ' time entry started; a False result clears the box and refocuses it instead of
                ' searching.
                If clsUtilData.POSLockInputMember > 0 AndAlso POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.CheckLockKeyInputMemberTime(dInputStartTime) = False Then
                    txtPrepaidCardNo.Text = ""
                    txtPrepaidCardNo.Select()
                Else
                    ' The box text is replaced by the number extracted under the reader property,
                    ' so the search and later display use that number rather than the raw swipe
                    ' text.
                    txtPrepaidCardNo.Text = pRoMiSeUtil.pRoMiSeUtil.ExtractTextFromMagneticFormat(txtPrepaidCardNo.Text, clsUtilData.POSMagneticReaderProperty, "")

                    SearchPrepaidCardInfo()
                End If
        End Select
    End Sub
    Private clsVariable As ClassGlobalVariable
    Private dInputStartTime As Date
    Private _prepaidCardInfo As PrepaidCardAmount_Data

    ''' <summary>
    ''' Only when the lock setting is above zero, the time entry began is recorded for the Enter
    ''' check. For example, after the box is emptied (flag True), a paste or swipe that jumps
    ''' straight to 16 characters skips Case 1, but the flag still makes Case Else set the time
    ''' once.
    ''' </summary>
    Private Sub txtPrepaidCardNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrepaidCardNo.TextChanged
        If clsUtilData.POSLockInputMember > 0 Then
            Select Case Len(txtPrepaidCardNo.Text)
                Case 0
                    bolZeroLenText = True

                Case 1
                    ' The start time is set each time the box holds one character, also when it
                    ' is cut back to one.
                    dInputStartTime = Now
                    bolZeroLenText = False

                Case Else
                    If bolZeroLenText Then
                        dInputStartTime = Now
                        bolZeroLenText = False
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only input shows a message and returns before anything is cleared, so an
    ''' earlier result stays on screen.
    ''' </summary>
    Private Sub SearchPrepaidCardInfo()
        If Trim(txtPrepaidCardNo.Text) = "" Then
            'Tell user to input information
            POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog( _
                POSLanguageFunction.GetLanguageText(63, 20, "กรุณาใส่หมายเลขบัตร Prepaid"), _
                POSLanguageFunction.GetLanguageText(20, 20, "Invalid Data"), _
                MessageBoxIcon.Information)
            txtPrepaidCardNo.Select()
            Exit Sub
        End If

        ' Fields are cleared and both buttons disabled before searching, so a failed search leaves
        ' nothing stale that the buttons could act on.
        ClearPrepaidCardInControl()
        Dim bolCanConnectServer As Boolean
        Dim strErrorMessage As String = ""
        _prepaidCardInfo = New PrepaidCardAmount_Data

        'Search prepaid card by card no
        If PrepaidCardModule.SearchPrepaidCardDataTableFromCardNo(clsVariable, Trim(txtPrepaidCardNo.Text), _prepaidCardInfo, bolCanConnectServer, strErrorMessage) = False Then
            ' A message is shown only when the search returns error text. The footer warning
            ' depends separately on whether the server could be reached.
            If strErrorMessage <> "" Then
                POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog( _
                    strErrorMessage, _
                    POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), _
                    MessageBoxIcon.Exclamation)
            End If

            If bolCanConnectServer = True Then
                lblFooter.Text = ""
            Else
                lblFooter.Text = POSLanguageFunction.GetLanguageText(63, 35, "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ !!")
            End If
            txtPrepaidCardNo.Select()
            Exit Sub
        End If

        InsertPrepaidInfoInControl()
    End Sub

    Private Sub InsertPrepaidInfoInControl()

        ' The card number box is rewritten from the loaded data, which after a merge may be a
        ' different card.
        txtPrepaidCardNo.Text = _prepaidCardInfo.CardNo
        txtCurrentPrepaidAmount.Text = Format(_prepaidCardInfo.CurrentPrepaidAmount, clsUtilData.StringFormat_Price)
        ' When CardExpireDate equals Nothing, the type's default value, a dash is shown in place
        ' of a formatted date.
        If _prepaidCardInfo.CardExpireDate = Nothing Then
            txtCardExpireDate.Text = "-"
        Else
            txtCardExpireDate.Text = Format(_prepaidCardInfo.CardExpireDate, clsUtilData.StringFormat_Date)
        End If
        txtMemberCode.Text = _prepaidCardInfo.MemberCode
        txtMemberName.Text = _prepaidCardInfo.MemberFirstName & "  " & _prepaidCardInfo.MemberLastName

        xcmdEditPrepaidAmount.Enabled = True
        xcmdMergePrepaidCard.Enabled = True

    End Sub

    ''' <summary>
    ''' Disabling both buttons here is what stops edit or merge from running until a search
    ''' succeeds.
    ''' </summary>
    Private Sub ClearPrepaidCardInControl()
        txtCurrentPrepaidAmount.Text = ""
        txtMemberCode.Text = ""
        txtMemberName.Text = ""
        txtCardExpireDate.Text = ""

        xcmdEditPrepaidAmount.Enabled = False
        xcmdMergePrepaidCard.Enabled = False
    End Sub


    ''' <summary>
    ''' Setting the flag before emptying the box makes the first text entered after load start the
    ''' timer, even if it arrives all at once.
    ''' </summary>
    Private Sub frmPrepaidInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bolZeroLenText = True
        ClearPrepaidCardInControl()
        txtPrepaidCardNo.Text = ""
        txtPrepaidCardNo.Select()
    End Sub

    Private Sub SetTextInControl()
        'cmdCancel
        cmdCancel.Text = POSLanguageFunction.GetLanguageText(70, 1, "Close")
        'lblPrepaidCardNo
        lblPrepaidCardNo.Text = POSLanguageFunction.GetLanguageText(70, 2, "Prepaid No :")
        'lblCurrentPrepaidAmount
        lblCurrentPrepaidAmount.Text = POSLanguageFunction.GetLanguageText(70, 3, "จำนวนเงินปัจจุบัน :")
        'lblCardExpireDate
        lblCardExpireDate.Text = POSLanguageFunction.GetLanguageText(70, 4, "วันหมดอายุ :")
        'lblMemberCode
        lblMemberCode.Text = POSLanguageFunction.GetLanguageText(70, 5, "รหัสสมาชิก :")
        'lblMemberName
        lblMemberName.Text = POSLanguageFunction.GetLanguageText(70, 6, "ชื่อสมาชิก :")
        'xcmdEditPrepaidAmount
        xcmdEditPrepaidAmount.Text = POSLanguageFunction.GetLanguageText(70, 7, "Edit Prepaid Amount")
        'xcmdMergePrepaidCard
        xcmdMergePrepaidCard.Text = POSLanguageFunction.GetLanguageText(70, 8, "Change/ Merge Prepaid Card")
        'lblFooter
        lblFooter.Text = POSLanguageFunction.GetLanguageText(63, 35, "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ !!")

        ' The footer text is cleared right after being set, so the warning appears only when a
        ' later search cannot reach the server.
        lblFooter.Text = ""
        'Caption
        lblHeader.Text = POSLanguageFunction.GetLanguageText(70, 9, "รายละเอียด Prepaid")
        Me.Text = POSLanguageFunction.GetLanguageText(70, 10, "รายละเอียด Prepaid")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A CardID of zero or less means no card is loaded, so nothing happens.
    ''' </summary>
    Private Sub xcmdEditPrepaidAmount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdEditPrepaidAmount.Click
        'if prepaid no more
        If _prepaidCardInfo.CardID <= 0 Then
            Exit Sub
        End If
        'Staff Authorize
        Dim StaffData As New Data_POSAuthorize
        StaffData = POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.StaffAutorizeThisFunction(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSStaffData.iStaffID, "EditPrepaidAmount_Front", POSLanguageFunction.GetLanguageText(70, 28, "ไม่อนุญาตให้แก้ไขจำนวนเงินของ prepaid ได้"), POSLanguageFunction.GetLanguageText(70, 29, "ไม่สามารถแก้ไขจำนวนเงินของ prepaid ได้"), True, False, False, -1)
        ' An AuthorizeStaffID of -1 means authorization was not given. Otherwise the authorizing
        ' staff ID is passed to the dialog.
        If StaffData.AuthorizeStaffID = -1 Then
            Exit Sub
        End If

        'open form edit prepaid amount
        Using frmAdjust As New frmAdjustPrepaidAmount(clsVariable, StaffData.AuthorizeStaffID, _prepaidCardInfo)
            frmAdjust.ShowDialog()
            ' Leaving on cancel still disposes the dialog through Using and keeps the shown data
            ' unchanged.
            If frmAdjust.ClickCancel = True Then
                Exit Sub
            End If
            ' The result is copied out before the Using block disposes the dialog.
            _prepaidCardInfo = frmAdjust.PrepaidInfo
        End Using

        InsertPrepaidInfoInControl()
    End Sub

    Private Sub xcmdMergePrepaidCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdMergePrepaidCard.Click
        'if prepaid no more
        If _prepaidCardInfo.CardID <= 0 Then
            Exit Sub
        End If

        'Staff authorize
        Dim StaffData As New Data_POSAuthorize
        StaffData = POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.StaffAutorizeThisFunction(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSStaffData.iStaffID, "MergeOrChangePrepaidCard_Front", POSLanguageFunction.GetLanguageText(70, 30, "ไม่อนุญาตให้แก้ไขข้อมูล prepaid ได้"), POSLanguageFunction.GetLanguageText(70, 31, "ไม่สามารถเปลี่ยนหรือรวมข้อมูลของบัตร prepaid ได้"), True, False, False, -1)
        If StaffData.AuthorizeStaffID = -1 Then
            Exit Sub
        End If

        'open change/merge prepaid card info
        Using frmChangeMerge As New frmChangeMergePrepaidInfo(clsVariable, StaffData.AuthorizeStaffID, _prepaidCardInfo)
            frmChangeMerge.ShowDialog()
            If frmChangeMerge.ClickCancel = True Then
                Exit Sub
            End If
            ' The result may describe a different card than the one searched.
            ' InsertPrepaidInfoInControl then shows its number and details.
            _prepaidCardInfo = frmChangeMerge.ResultPrepaidInfo
        End Using

        InsertPrepaidInfoInControl()
    End Sub

#Region " For 3LinesMagneticCardFormat "
    ''' <summary>
    ''' True while the card box has been empty since the last timed entry; Load and TextChanged keep
    ''' it current.
    ''' </summary>
    Private bolZeroLenText As Boolean

    ''' <summary>
    ''' Design size in pixels, scaled by screen resolution in the constructor.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 604
    Private Const FORM_HEIGHT As Integer = 484

#End Region

End Class
