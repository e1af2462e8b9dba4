' Runs a prepaid-card top-up dialog: the cashier types or swipes a card number, the card is looked
' up for the given top-up amount, and the current balance, top-up amount and resulting total are
' shown. The card's expiry date comes from the first row of the prepaid product table: a fixed
' date, a number of days from today, or a date the cashier picks. Load calls InitialPrepaidTopup.
' After that, Enter in the card box or the submit button runs SearchPrepaidCardForTopup, and
' submit finally writes the expiry into PrepaidTopupInfo. prepaidCardFixExpireDate and
' cboCardExpireDate.Items(0) are kept in step, with "-" meaning no expiry. The caller reads
' ClickCancel and PrepaidTopupInfo after the form closes.
Option Strict Off
Option Explicit On


Imports POSTypeClass
Imports System.Data.Common
Imports FrontUtil
Imports clsAdjustFormAndControl
Imports pRoMiSeUtil.pRoMiSeUtil
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage

Friend Class frmTopupPrepaid
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True unless the submit button closed the form, so closing by any other route counts as a
    ''' cancel.
    ''' </summary>
    Private _clickCancel As Boolean
    Public ReadOnly Property ClickCancel() As Boolean
        Get
            Return _clickCancel
        End Get
    End Property

    Private clsVariable As ClassGlobalVariable
    'Topup Amount
    Private _topupAmount As Decimal
    ''' <summary>
    ''' Only row 0 is read, so the table must hold at least one row with ExpireDate and
    ''' ExpireDateAfterCreate columns.
    ''' </summary>
    Private _dtProductPrepaid As DataTable


    Private _memberID As Integer
    Private _prepaidTopupInfo As PrepaidCardForTopup_Data

    Public ReadOnly Property PrepaidTopupInfo() As PrepaidCardForTopup_Data
        Get
            Return _prepaidTopupInfo
        End Get
    End Property

    ''' <summary>
    ''' Moment the current card-number entry began, set in TextChanged and checked on Enter when
    ''' input locking is on.
    ''' </summary>
    Private dInputStartTime As Date

    Private Const FORM_WIDTH As Integer = 570
    Private Const FORM_HEIGHT As Integer = 536

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal memberID As Integer, ByVal dtPrepaidProduct As DataTable, ByVal topupAmount As Decimal)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim resizeSize As New Size(FORM_WIDTH, FORM_HEIGHT)
        ' The designed 570x536 size is scaled to the screen before the controls are adjusted.
        Me.Size = AdjustForm.AdjustSizeByScreenResolution(resizeSize)
        AdjustForm.AdjustControlByScreenResolution(Me)

        clsVariable = clsGlobalVariable
        _topupAmount = topupAmount

        _dtProductPrepaid = dtPrepaidProduct
        _memberID = memberID
        _prepaidTopupInfo = New PrepaidCardForTopup_Data

        ' Add any initialization after the InitializeComponent() call.
        SetTextInControl()
    End Sub


    Private Sub txtPrepaidCardNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrepaidCardNo.KeyPress
        Select Case e.KeyChar
            Case ControlChars.Cr
                If FrontUtil.clsUtilData.POSLockInputMember > 0 Then
                    ' When locking is on, CheckLockKeyInputMemberTime judges the entry from its
                    ' start time; if it returns False the text is cleared and no lookup runs.
                    If Not CheckLockKeyInputMemberTime(dInputStartTime) Then
                        txtPrepaidCardNo.Text = ""
                        txtPrepaidCardNo.Select()
                        Exit Sub
                    End If
                End If

                ' The raw text, which may be a magnetic-stripe string, is reduced to the card
                ' number before the lookup.
                txtPrepaidCardNo.Text = ExtractTextFromMagneticFormat(txtPrepaidCardNo.Text, FrontUtil.clsUtilData.POSMagneticReaderProperty, "")
                SearchPrepaidCardForTopup()

            Case Else
        End Select
    End Sub

    Private bolZeroLenText As Boolean

    Private Sub txtPrepaidCardNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrepaidCardNo.TextChanged
        If FrontUtil.clsUtilData.POSLockInputMember > 0 Then
            ' The start time is taken when the first character arrives, or when text of two or
            ' more characters appears after the box was empty, as when a whole value arrives at
            ' once.
            Select Case Len(txtPrepaidCardNo.Text)
                Case 0
                    bolZeroLenText = True
                Case 1
                    dInputStartTime = Now
                    bolZeroLenText = False
                Case Is > 1
                    If bolZeroLenText = True Then
                        dInputStartTime = Now
                        bolZeroLenText = False
                    End If
            End Select
        End If
    End Sub

    Private Function CheckValidTopupPrepaid() As Boolean
        If _prepaidTopupInfo.CardInfo.CardNo = "" Then
            MessageDialog(POSLanguageFunction.GetLanguageText(63, 20, "กรุณาใส่หมายเลขบัตร Prepaid"), POSLanguageFunction.GetLanguageText(20, 20, "Invalid Data"), MessageBoxIcon.Information)
            txtPrepaidCardNo.Select()
            Return False
        End If

        ' For a Date, Nothing is the default value, so this test means a fixed expiry has been
        ' set.
        If prepaidCardFixExpireDate <> Nothing Then
            If prepaidCardFixExpireDate < FrontUtil.clsUtilData.POSCurrentDate Then
                MessageDialog(POSLanguageFunction.GetLanguageText(63, 20, "วันหมดอายุของบัตร prepaid ผ่านมาแล้ว"), POSLanguageFunction.GetLanguageText(20, 20, "Invalid Data"), MessageBoxIcon.Information)
                Return False
            End If
        End If

        Return True
    End Function


    Private Function SearchPrepaidCardForTopup() As Boolean
        If Trim(txtPrepaidCardNo.Text) = "" Then
            MessageDialog(POSLanguageFunction.GetLanguageText(63, 20, "กรุณาใส่หมายเลขบัตร Prepaid"), POSLanguageFunction.GetLanguageText(20, 20, "Invalid Data"), MessageBoxIcon.Information)
            txtPrepaidCardNo.Select()
            Return False
        End If


        _prepaidTopupInfo = GetPrepaidCardDataForTopup(clsVariable, _memberID, Trim(txtPrepaidCardNo.Text), _topupAmount)

        ' Without an HQ connection the lookup stops here: submit is disabled and the shown amounts
        ' keep their old values.
        If _prepaidTopupInfo.IsConnectToHQ Then
            lblFooter.Text = ""
        Else
            lblFooter.Text = POSLanguageFunction.GetLanguageText(63, 36, "!!ไม่สามารถติดต่อกับสำนักงานใหญ่ได้ ไม่อนุญาตให้ทำการเติมเงิน !!")
            xcmdSubmitTopupPrepaid.Enabled = False
            Return False
        End If

        ' With no fixed product date and no days-after-create rule, the card's own expiry from the
        ' lookup is shown, or "-" if the card has none.
        If IsDBNull(_dtProductPrepaid.Rows(0)("ExpireDate")) AndAlso _dtProductPrepaid.Rows(0)("ExpireDateAfterCreate") = 0 Then
            prepaidCardFixExpireDate = _prepaidTopupInfo.CardInfo.CardExpireDate

            If prepaidCardFixExpireDate <> Nothing Then
                cboCardExpireDate.Items(0) = Format(prepaidCardFixExpireDate, FrontUtil.clsUtilData.StringFormat_Date)
            Else
                cboCardExpireDate.Items(0) = "-"
            End If
        End If

        UpdatePrepaidCardInfoInTextBox()


        Return True


    End Function

    Private Sub UpdatePrepaidCardInfoInTextBox()
        ' Writing CardNo back into the box makes the text match the looked-up card, which the
        ' submit handler relies on.
        txtPrepaidCardNo.Text = _prepaidTopupInfo.CardInfo.CardNo

        txtCurrentPrepaidAmount.Text = Format(_prepaidTopupInfo.CardInfo.CurrentPrepaidAmount, FrontUtil.clsUtilData.StringFormat_Price)
        txtTopupAmount.Text = Format(_topupAmount, FrontUtil.clsUtilData.StringFormat_Price)
        txtPrepaidTotalAmount.Text = Format(_prepaidTopupInfo.CardInfo.CurrentPrepaidAmount + _topupAmount, FrontUtil.clsUtilData.StringFormat_Price)

        ' A non-empty number without a positive CardID is treated as a new card, a positive CardID
        ' as an existing card, and the blank initial lookup shows no status.
        If _prepaidTopupInfo.CardInfo.CardID <= 0 And _prepaidTopupInfo.CardInfo.CardNo <> "" Then
            lblPrepaidCardStatus.Text = POSLanguageFunction.GetLanguageText(63, 29, "-- เติมเงินบัตรใหม่ --")
        ElseIf _prepaidTopupInfo.CardInfo.CardID > 0 Then
            lblPrepaidCardStatus.Text = POSLanguageFunction.GetLanguageText(63, 30, "-- เติมเงินในบัตรเก่า --")
        Else
            lblPrepaidCardStatus.Text = ""
        End If

        ' Load disables the button again after InitialPrepaidTopup, so it only becomes usable
        ' after a real search.
        xcmdSubmitTopupPrepaid.Enabled = True
    End Sub

    Private prepaidCardFixExpireDate As Date
    Private Sub InitialPrepaidTopup()
        prepaidCardFixExpireDate = Nothing

        If Not IsDBNull(_dtProductPrepaid.Rows(0)("ExpireDate")) Then
            'Expire Date ของ prepaid มี จะใช้ค่านี้ในการ หมดอายุ prepaid
            cboCardExpireDate.Enabled = False
            prepaidCardFixExpireDate = CDate(_dtProductPrepaid.Rows(0)("ExpireDate"))
            cboCardExpireDate.Items(0) = Format(prepaidCardFixExpireDate, FrontUtil.clsUtilData.StringFormat_Date)
        ElseIf _dtProductPrepaid.Rows(0)("ExpireDateAfterCreate") > 0 Then
            cboCardExpireDate.Enabled = False
            ' The creation day counts as day one: with ExpireDateAfterCreate 30 and a current date
            ' of the 1st, the expiry is the 30th.
            prepaidCardFixExpireDate = FrontUtil.clsUtilData.POSCurrentDate.AddDays(_dtProductPrepaid.Rows(0)("ExpireDateAfterCreate") - 1)
            cboCardExpireDate.Items(0) = Format(prepaidCardFixExpireDate, FrontUtil.clsUtilData.StringFormat_Date)
        ElseIf _dtProductPrepaid.Rows(0)("ExpireDateAfterCreate") = 0 Then
            lblCardExpireDate.Visible = True
            cboCardExpireDate.Visible = True

            cboCardExpireDate.Items(0) = "-"
        Else
            lblCardExpireDate.Visible = False
            cboCardExpireDate.Visible = False

            cboCardExpireDate.Items(0) = "-"
        End If

        cboCardExpireDate.SelectedIndex = 0

        ' An empty lookup with member 0 fills the amount boxes, so the top-up amount and total
        ' show before any card is entered.
        _prepaidTopupInfo = GetPrepaidCardDataForTopup(clsVariable, 0, "", _topupAmount)

        UpdatePrepaidCardInfoInTextBox()
        txtPrepaidCardNo.Select()
    End Sub

    Private Sub frmTopupPrepaid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        _clickCancel = True

        bolZeroLenText = True

        InitialPrepaidTopup()

        txtPrepaidCardNo.SelectAll()
        xcmdSubmitTopupPrepaid.Enabled = False
    End Sub


    Private Sub SetTextInControl()
        FrontUtil.clsUtilData.SetTextInChangeDateComboBox(cboCardExpireDate)
        xcmdSubmitTopupPrepaid.Text = POSLanguageFunction.GetLanguageText(63, 21, "เติมเงิน")
        cmdCancel.Text = POSLanguageFunction.GetLanguageText(63, 22, "Close")
        lblPrepaidCardNo.Text = POSLanguageFunction.GetLanguageText(63, 23, "Prepaid No :")
        lblCurrentPrepaidAmount.Text = POSLanguageFunction.GetLanguageText(63, 24, "จำนวนเงินปัจจุบัน :")
        lblPrepaidTotalAmount.Text = POSLanguageFunction.GetLanguageText(63, 25, "จำนวนรวมหลังเติม :")
        lblTopupAmount.Text = POSLanguageFunction.GetLanguageText(63, 26, "จำนวนเงินที่เติม :")
        lblCardExpireDate.Text = POSLanguageFunction.GetLanguageText(63, 27, "วันหมดอายุ :")
        lblFooter.Text = ""

        lblHeader.Text = POSLanguageFunction.GetLanguageText(63, 28, "เติมเงิน Prepaid")
        Me.Text = POSLanguageFunction.GetLanguageText(63, 28, "เติมเงิน Prepaid")
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        _clickCancel = True
        Me.Close()
    End Sub

    Private Sub xcmdSubmitTopupPrepaid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles xcmdSubmitTopupPrepaid.Click
        ' If the number was edited after the last lookup, submit only runs a new search, and the
        ' cashier must press submit again.
        If Trim(txtPrepaidCardNo.Text) <> _prepaidTopupInfo.CardInfo.CardNo Then
            SearchPrepaidCardForTopup()
            Exit Sub
        End If

        If CheckValidTopupPrepaid() = False Then
            Exit Sub
        End If

        ' "-" stores the default Date as the card expiry; otherwise the fixed or chosen date is
        ' stored.
        If cboCardExpireDate.Items(0) = "-" Then
            _prepaidTopupInfo.CardInfo.CardExpireDate = New Date
        Else
            _prepaidTopupInfo.CardInfo.CardExpireDate = prepaidCardFixExpireDate
        End If

        _clickCancel = False
        Me.Close()
    End Sub


    Private Sub cboCardExpireDate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCardExpireDate.SelectedIndexChanged
        ' Index 0 shows the current expiry, index 1 opens the calendar and index 2 clears the
        ' expiry.
        Select Case cboCardExpireDate.SelectedIndex
            Case 0
                mcdExpireDate.Visible = False
            Case 1
                mcdExpireDate.Left = cboCardExpireDate.Left
                ' Aligns the calendar's bottom edge with the combo's bottom edge: for a combo at
                ' Top 300 and Height 25 and a calendar of Height 160, Top becomes 165 and both
                ' bottoms sit at 325.
                mcdExpireDate.Top = cboCardExpireDate.Top - (mcdExpireDate.Height - cboCardExpireDate.Height)
                mcdExpireDate.BringToFront()
                If cboCardExpireDate.Items(0) = "-" Then
                    mcdExpireDate.SelectionStart = FrontUtil.clsUtilData.POSCurrentDate
                Else
                    ' Items(0) holds a date formatted with StringFormat_Date here, and CDate must
                    ' be able to parse it back.
                    mcdExpireDate.SelectionStart = CDate(cboCardExpireDate.Items(0))
                End If

                mcdExpireDate.Visible = True
            Case 2
                mcdExpireDate.Visible = False
                cboCardExpireDate.Items(0) = "-"
                prepaidCardFixExpireDate = Nothing
                ' Resetting to index 0 re-enters this handler through case 0, leaving the calendar
                ' hidden.
                cboCardExpireDate.SelectedIndex = 0
        End Select
    End Sub

    Private Sub mcdExpireDate_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles mcdExpireDate.DateSelected
        mcdExpireDate.Visible = False
        cboCardExpireDate.Items(0) = Format(mcdExpireDate.SelectionStart, FrontUtil.clsUtilData.StringFormat_Date)
        prepaidCardFixExpireDate = mcdExpireDate.SelectionStart

        ' Going back to index 0 shows the picked date, which now sits in Items(0).
        cboCardExpireDate.SelectedIndex = 0
        cboCardExpireDate.Select()
    End Sub
End Class
