''' <summary>
''' Prepaid management menu form with three optional action buttons, each shown or hidden by a flag
''' passed to the constructor and applied at Load. The constructor localises the captions, scales
''' the form from a base size to the screen, and keeps the shared global-variable object used by the
''' dialogs it opens. The refund button first asks for staff authorisation and opens the refund
''' detail dialog only when a staff ID comes back. The info button opens the prepaid info dialog,
''' the Value Design button calls a balance check in another system, and cancel closes the form.
''' </summary>
Friend Class frmManagePrepaidOption

    Private Const FORM_WIDTH As Integer = 448
    Private Const FORM_HEIGHT As Integer = 427
    ''' <summary>
    ''' Shared POS context used for the authorisation call and handed to every dialog this form
    ''' opens.
    ''' </summary>
    Dim clsVariable As ClassGlobalVariable

    Private _displayPrepaidInfo As Boolean
    Private _displayPrepaidRefund As Boolean
    Private _displayValueDesignCheckBalance As Boolean
    Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal displayPrepaidInfo As Boolean, _
            ByVal displayPrepaidRefund As Boolean, ByVal displayVDCheckBalance As Boolean)
        InitializeComponent()

        ' Captions come from language table 77, with the Thai or English string given as fallback
        ' text.
        SetTextInControl()

        'defaul form (1024 * 768)
        Dim formSize As Size = New Size(FORM_WIDTH, FORM_HEIGHT)
        ' Scales the base size from the constants, laid out for 1024 x 768, to the current screen,
        ' then scales the controls to match.
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(formSize)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)

        clsVariable = clsGlobalVariable
        ' The visibility flags are only stored here; the Load handler applies them to the buttons.
        Me._displayPrepaidInfo = displayPrepaidInfo
        Me._displayPrepaidRefund = displayPrepaidRefund
        Me._displayValueDesignCheckBalance = displayVDCheckBalance
    End Sub
    Private Sub xcmdRefundTopup_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdRefundTopup.Click
        Dim rObjAuthorize As New POSTypeClass.Data_POSAuthorize
        ' Checks whether the signed-in staff member may use RefundPrepaid; the same message is
        ' passed for both denial texts.
        rObjAuthorize = POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.StaffAutorizeThisFunction(clsVariable.POSDBUtil, clsVariable.POSConn, FrontUtil.clsUtilData.POSStaffData.iStaffID, "RefundPrepaid", FrontUtil.POSLanguageFunction.GetLanguageText(77, 25, "ไม่อนุญาตให้ทำการคืนเงิน prepaid จากการเติมเงินได้"), FrontUtil.POSLanguageFunction.GetLanguageText(77, 25, "ไม่อนุญาตให้ทำการคืนเงิน prepaid จากการเติมเงินได้"), True, False, False, -1)

        ' An AuthorizeStaffID of -1 means no staff member approved, so no dialog opens.
        If rObjAuthorize.AuthorizeStaffID = -1 Then
            Exit Sub
        End If

        ' The approval result goes to the refund dialog, which is disposed as soon as it closes.
        Dim objFrom As New frmRefundPrepaidDetail(clsVariable, rObjAuthorize)

        objFrom.ShowDialog()
        objFrom.Dispose()


    End Sub
    Private Sub xcmdPrepaidInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdPrepaidInfo.Click
        Dim rObjFrom As New frmPrepaidInfo(clsVariable)

        rObjFrom.ShowDialog()
        rObjFrom.Dispose()
    End Sub
    Private Sub xcmdCancel_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmManagePrepaidOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.xcmdPrepaidInfo.Visible = Me._displayPrepaidInfo
        Me.xcmdRefundTopup.Visible = Me._displayPrepaidRefund
        Me.xcmdValueDesignCheckBalance.Visible = Me._displayValueDesignCheckBalance
    End Sub

    Private Sub SetTextInControl()
        Me.lblHeader.Text = FrontUtil.POSLanguageFunction.GetLanguageText(77, 21, "Prepaid Management")
        Me.xcmdRefundTopup.Text = FrontUtil.POSLanguageFunction.GetLanguageText(77, 22, "Refund จากการ Topup")
        Me.xcmdPrepaidInfo.Text = FrontUtil.POSLanguageFunction.GetLanguageText(77, 23, "รายละเอียด Prepaid")
        Me.xcmdValueDesignCheckBalance.Text = FrontUtil.POSLanguageFunction.GetLanguageText(77, 35, "Check Balance (Value Design)")
        Me.xcmdCancel.Text = FrontUtil.POSLanguageFunction.GetLanguageText(77, 24, "ยกเลิก")
        Me.Text = FrontUtil.POSLanguageFunction.GetLanguageText(77, 21, "Prepaid Management")
    End Sub


    Private Sub xcmdValueDesignCheckBalance_Click(sender As Object, e As EventArgs) Handles xcmdValueDesignCheckBalance.Click
        ' Hands the balance check to another system's routine; this form passes it no card or
        ' amount.
        FrontUtil.clsUtilData.POSLink2OtherSystem.ValueDesign_CheckBalance()
    End Sub
End Class
