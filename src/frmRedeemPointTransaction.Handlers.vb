' Drives the member lookup and item selection on a point-redemption screen, and builds up the
' redemption order. A member can be found three ways: through a search dialog, through a
' permission dialog when member input is locked (this also writes a manual-entry history row), or
' by typing or swiping a code. Every path ends in InsertMemberDetail. That method loads the point
' balance into currentRedeemTransaction and turns redemption on or off. Picking a redeem name sets
' currentRedeemIndex and loads either products or voucher/coupon data; item buttons then add lines
' to both RedeemOrderList and the xptDisplayRedeemDetail grid before CalculateTotalRedeemPoint
' refreshes totals.
Imports POSTypeClass
Imports FrontUtil
Imports FrontCenterObjectLib
Imports POSDBSQLFront
Imports POSAuthorizeAndMessageModule

Partial Friend Class frmRedeemPointTransaction
    Inherits System.Windows.Forms.Form

#Region " Member Variable "

#End Region

#Region " Form Function "

    ''' <summary>
    ''' When POSLockInputMember is 0 the member is chosen freely from the search dialog. Otherwise a
    ''' permission dialog must succeed, and the manual key-in is logged against the current
    ''' transaction before any member details are loaded.
    ''' </summary>
    Private Sub xcmdSearchMember_Click(ByVal sender As Object, ByVal e As EventArgs) Handles xcmdSearchMember.Click
        If clsUtilData.POSLockInputMember = 0 Then
            Dim dtMemberDetail As DataTable
            Dim memberInfo As New clsMemberInfo
            Dim frmSearch As New FormSearchMember(clsVariable.POSConn, clsVariable.POSDBUtil, clsUtilData.POSShopID, False)
            ' Cancel leaves the currently shown member unchanged. Each exit path disposes its
            ' dialog.
            If frmSearch.ShowDialog() = DialogResult.Cancel Then
                frmSearch.Dispose()
                Exit Sub
            End If
            memberInfo = frmSearch.xOutMemberInfo
            frmSearch.Dispose()
            ' These two values are shown only briefly, because InsertMemberDetail overwrites them
            ' with the values read from the member detail table.
            txtMemberName.Text = memberInfo.szMemberFullName
            txtMemberCode.Text = memberInfo.szMemberCode
            dtMemberDetail = POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, memberInfo.iMemberID)
            InsertMemberDetail(dtMemberDetail)
        Else
            Dim dtKeyMemberDetail As DataTable
            Dim frmPermission As FormPermissionKeyMember
            Dim dServerTime As DateTime
            Dim intMemberID As Integer
            Dim szIPServerHQ As String = FrontObjLib.GetIPServerHQ(clsVariable.POSConn, clsVariable.POSDBUtil)
            frmPermission = New FormPermissionKeyMember(clsVariable.POSConn, clsVariable.POSDBUtil, clsUtilData.POSShopID, clsUtilData.POSComputerID, True, szIPServerHQ)
            ' Any result other than OK aborts the lookup, so closing the dialog by any means
            ' counts as a refusal.
            If frmPermission.ShowDialog() <> DialogResult.OK Then
                frmPermission.Dispose()
                Exit Sub
            End If
            intMemberID = frmPermission.xOutMemberInfo.iMemberID
            ' The history row is stamped with server time rather than the local clock. It also
            ' records the staff ID and the reason entered in the permission dialog.
            dServerTime = POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
            POSManageTransactionHistory.InsertManualKeyInputMemberHistory(clsVariable.POSDBUtil, clsVariable.POSConn, _transDetail.TransactionID, _transDetail.ComputerID, _
                        intMemberID, frmPermission.iSearchStaffID, clsUtilData.POSComputerID, dServerTime, clsUtilData.POSShopID, EnumTypeOfAction.UpdateMemberInOrderTransaction, frmPermission.szSearchReason)
            frmPermission.Dispose()
            dtKeyMemberDetail = POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, intMemberID)
            InsertMemberDetail(dtKeyMemberDetail)
        End If
    End Sub

    ''' <summary>
    ''' All member lookups end here. It stores the balance, member ID, code and name in
    ''' currentRedeemTransaction, fills the display boxes and decides whether redemption is allowed.
    ''' It always finishes by recalculating totals, so the summary reflects the newly loaded
    ''' balance.
    ''' </summary>
    Private Sub InsertMemberDetail(ByVal dtMemberDetail As DataTable)

        Dim myMemberPoint As MemberPoint_Data
        myMemberPoint = RewardRedeemModule.GetMemberPointData(clsVariable, dtMemberDetail)
        currentRedeemTransaction.BeforeRewardPoint = myMemberPoint.CurrentPoint
        txtCurrentRewardPoint.Text = Format(currentRedeemTransaction.BeforeRewardPoint, clsUtilData.StringFormat_Amount)
        currentRedeemTransaction.MemberID = myMemberPoint.MemberID

        txtMemberName.Text = myMemberPoint.MemberFirstName & "  " & myMemberPoint.MemberLastName
        txtMemberCode.Text = myMemberPoint.MemberCode
        txtMemberTelePhone.Text = myMemberPoint.MemberTelephone
        txtMemberMobile.Text = myMemberPoint.MemberMobile
        ' Comparing with Nothing tests for the type's default value, so a member with no expiry
        ' date gets an empty box instead of a formatted default date.
        If myMemberPoint.MemberExpireDate <> Nothing Then
            txtMemberExpireDate.Text = pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(myMemberPoint.MemberExpireDate, _
                                clsUtilData.StringFormat_Date, clsUtilData.CurrentCultureString)
        Else
            txtMemberExpireDate.Text = ""
        End If

        ' Code and name are read back from the text boxes so the transaction holds exactly what is
        ' displayed, including the two-space join of first and last name.
        currentRedeemTransaction.MemberCode = txtMemberCode.Text
        currentRedeemTransaction.MemberName = txtMemberName.Text

        Dim bolCanIntoRedeemFeature As Boolean
        ' For the first named third-party system, redemption needs the member to be reachable
        ' online. For every other setting it is blocked only when the member is offline and
        ' HasRedeemFeature equals 2. For example, being offline with a value of 1 still allows
        ' redemption.
        Select Case clsUtilData.POSThirdPartyRewardSystem
            Case RewardPoint3rdParty.Ponta
                If myMemberPoint.CanOnline = False Then
                    bolCanIntoRedeemFeature = False
                Else
                    bolCanIntoRedeemFeature = True
                End If
            Case Else
                'Case Null, None, R-Olupgrade
                If myMemberPoint.CanOnline = False And clsUtilData.POSShopProperty("HasRedeemFeature") = 2 Then
                    bolCanIntoRedeemFeature = False
                Else
                    bolCanIntoRedeemFeature = True
                End If
        End Select

        ' When redemption is blocked, both selection panels and the submit button are disabled,
        ' the balance shows a placeholder, and the footer shows localized text 45/43.
        If bolCanIntoRedeemFeature = False Then
            pnlRedeemName.Enabled = False
            pnlRedeemProduct.Enabled = False
            xcmdSubmitRedeemPoint.Enabled = False
            txtCurrentRewardPoint.Text = "----"
            currentRedeemTransaction.BeforeRewardPoint = Nothing
            lblFooter.Text = POSLanguageFunction.GetLanguageText(45, 43, "!! ไม่สามารถติดต่อกับสำนักงานใหญ่ โปรแกรมไม่อนุญาตให้แลกแต้มได้ !!")
        Else
            pnlRedeemName.Enabled = True
            pnlRedeemProduct.Enabled = True
            xcmdSubmitRedeemPoint.Enabled = True
            lblFooter.Text = ""
        End If
        CalculateTotalRedeemPoint()

    End Sub

    ''' <summary>
    ''' Runs only when member input is locked. It records when typing of the current code began so
    ''' KeyPress can check entry timing. Emptying the box arms bolZeroLenText. The first character,
    ''' or the first text after the box was emptied (such as a whole pasted swipe), sets
    ''' dInputStartTime. Later characters do not reset it.
    ''' </summary>
    Private Sub txtMemberCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtMemberCode.TextChanged
        If clsUtilData.POSLockInputMember > 0 Then
            Dim intTextLength As Integer = Len(txtMemberCode.Text)
            If intTextLength = 0 Then
                bolZeroLenText = True
            ElseIf intTextLength = 1 Then
                dInputStartTime = Now
                bolZeroLenText = False
            ElseIf intTextLength > 1 AndAlso bolZeroLenText Then
                dInputStartTime = Now
                bolZeroLenText = False
            End If
        End If
    End Sub

    Private Sub txtMemberCode_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtMemberCode.KeyPress
        ' Only Enter with a non-empty code triggers a lookup; other keys type normally.
        If txtMemberCode.Text <> "" AndAlso e.KeyChar = ControlChars.Cr Then
            ' Under the input lock, failing the timing check clears the code and returns focus
            ' without any lookup.
            If clsUtilData.POSLockInputMember > 0 AndAlso POSFrontAuthorizeAndMessage.CheckLockKeyInputMemberTime(dInputStartTime) = False Then
                txtMemberCode.Text = ""
                txtMemberCode.Select()
                Exit Sub
            End If
            Dim szExtraText As String = ""
            ' The code is taken out of card-reader framing according to POSMagneticReaderProperty
            ' before the search; any extra text returned in szExtraText is not used.
            txtMemberCode.Text = pRoMiSeUtil.pRoMiSeUtil.ExtractTextFromMagneticFormat(txtMemberCode.Text, clsUtilData.POSMagneticReaderProperty, szExtraText)
            SearchMemberFromCode()
        End If
    End Sub

    ''' <summary>
    ''' Shared by the Enter key and the keypad OK button. The code is trimmed first. A failed lookup
    ''' clears the member controls so the previous member is not left on screen.
    ''' </summary>
    Private Sub SearchMemberFromCode()

        Dim myDT As New DataTable

        If RewardRedeemModule.SearchMemberAndRewardPointFromCode(clsVariable, Trim(txtMemberCode.Text), myDT) = False Then
            ClearRedeemMemberDetailControl()
            Exit Sub
        Else
            InsertMemberDetail(myDT)
        End If
    End Sub

    Private Sub cmdDisplayPointHistory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDisplayPointHistory.Click
    End Sub

    ''' <summary>
    ''' Each navigation button's Tag carries the page target passed to LoadRedeemName.
    ''' </summary>
    Private Sub cmdMoveRedeemName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPreviousRedeemName.Click, cmdNextRedeemName.Click
        LoadRedeemName(sender.Tag)
    End Sub

    ''' <summary>
    ''' Each of the six redeem-name buttons holds, in its Tag, a row index into dtRedeemSetting that
    ''' becomes currentRedeemIndex.
    ''' </summary>
    Private Sub cmdRedeemName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRedeemName1.Click, cmdRedeemName2.Click, cmdRedeemName3.Click, cmdRedeemName4.Click, cmdRedeemName5.Click, cmdRedeemName6.Click

        Dim x As Integer
        Dim cmdActive As MyXPButton.MyXPButton

        ' Every button is reset to the default colour by walking the panel's control order from
        ' the first button. This depends on the six buttons following each other in
        ' pnlRedeemName's tab order.
        cmdActive = cmdRedeemName1
        For x = 0 To 5
            cmdActive.BackColor = clsBtnColor.clDept
            cmdActive = pnlRedeemName.GetNextControl(cmdActive, True)
        Next

        sender.BackColor = clsBtnColor.clActive

        currentRedeemIndex = sender.Tag

        ' RedeemTypeID 1 loads the products valid for this shop on the current POS date.
        ' RedeemTypeID 2 loads the voucher/coupon definition. Any other value leaves the item area
        ' as it was.
        Select Case dtRedeemSetting.Rows(currentRedeemIndex).Item("RedeemTypeID")
            Case 1
                dtRedeemProduct = RewardRedeemPointMySQL.ListRedeemProduct( _
                                        clsVariable.POSDBUtil, _
                                        clsVariable.POSConn, _
                                        dtRedeemSetting.Rows(currentRedeemIndex).Item("RedeemID"), _
                                        clsUtilData.POSShopID, _
                                        1, _
                                        pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(clsUtilData.POSCurrentDate))
                ' Product names are localized before page 0 of the item buttons is built from
                ' them.
                clsUtilData.SetProductNameBaseOnCurrentLanguageID(clsUtilData.CurrentLangIDFor.ProductMasterLanguage, dtRedeemProduct)
                LoadRedeemProductButton(0)
                If dtRedeemProduct.Rows.Count = 1 Then
                    dtRedeemProduct.Select()
                End If
            Case 2
                dtSelectVoucherCoupon = RewardRedeemPointMySQL.GetVoucherCouponDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dtRedeemSetting.Rows(currentRedeemIndex).Item("CouponVoucherTypeID"))
                Dim szRedeemFooterValue As String
                szRedeemFooterValue = ""
                ' Voucher TypeID 4 is labelled with the coupon text and 5 with the voucher text,
                ' each followed by VoucherTypeName. Any other type, or no row at all, gives an
                ' empty label.
                If dtSelectVoucherCoupon.Rows.Count <> 0 Then
                    Select Case dtSelectVoucherCoupon.Rows(0). _
                                    Item("TypeID")
                        Case 4
                            szRedeemFooterValue = POSLanguageFunction.GetLanguageText(45, 30, "คูปอง -") & " " & dtSelectVoucherCoupon.Rows(0).Item("VoucherTypeName")
                        Case 5
                            szRedeemFooterValue = POSLanguageFunction.GetLanguageText(45, 31, "Voucher -") & " " & dtSelectVoucherCoupon.Rows(0).Item("VoucherTypeName")
                    End Select
                End If
                LoadRedeemButtonForCouponVoucher(szRedeemFooterValue)
        End Select

    End Sub

    ''' <summary>
    ''' Dispatches on the type of the selected redeem name. Products pass the Tag, which is a row
    ''' index into dtRedeemProduct; voucher/coupon passes the button text as the line name. Both add
    ''' functions end by returning True, so totals are recalculated after each click.
    ''' </summary>
    Private Sub cmdRedeemProduct_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRedeemProduct1.Click, cmdRedeemProduct2.Click, cmdRedeemProduct3.Click, cmdRedeemProduct4.Click, cmdRedeemProduct5.Click, cmdRedeemProduct6.Click, cmdRedeemProduct7.Click, cmdRedeemProduct8.Click, cmdRedeemProduct9.Click, cmdRedeemProduct10.Click

        Select Case dtRedeemSetting.Rows(currentRedeemIndex).Item("RedeemTypeID")
            Case 1
                If AddRedeemPointForProduct(sender.tag) = False Then Exit Sub
            Case 2
                If AddRedeemPointForCouponVoucher(sender.text) = False Then Exit Sub
        End Select

        CalculateTotalRedeemPoint()
    End Sub

    ''' <summary>
    ''' The Tag gives the product page to show, as with the redeem-name navigation.
    ''' </summary>
    Private Sub cmdMoveRedeemProduct_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPreviousRedeemProduct.Click, cmdNextRedeemProduct.Click
        LoadRedeemProductButton(sender.tag)
    End Sub

    ''' <summary>
    ''' Adds one unit of the chosen product. Each unit is charged the RedeemPoint of the selected
    ''' redeem setting, not a per-product price.
    ''' </summary>
    Private Function AddRedeemPointForProduct(ByVal indexInRedeemProduct As Object) As Boolean

        Dim currentPoint As Decimal = dtRedeemSetting.Rows(currentRedeemIndex).Item("RedeemPoint")
        Dim currentAmount As Decimal = 1

        Dim i As Integer, intIndex As Integer = -1
        Dim myOrderDetail As RedeemOrderDetail_Data
        ' Looks for an existing non-voucher line (IsCreateVoucherCoupon equal to 0) with the same
        ' redeem ID and product. The loop has no early exit, so the last match wins.
        For i = 0 To currentRedeemTransaction.RedeemOrderList.Count - 1
            myOrderDetail = currentRedeemTransaction.RedeemOrderList(i)
            If myOrderDetail.RedeemID = dtRedeemSetting.Rows(currentRedeemIndex).Item("RedeemID") And _
                        myOrderDetail.IsCreateVoucherCoupon = CInt(False) And _
                        myOrderDetail.ProductID = dtRedeemProduct.Rows(indexInRedeemProduct).Item("ProductID") Then
                intIndex = i
            End If
        Next

        ' Merges into the existing line. For example, 2 units at 50 points become 3, and the point
        ' column shows 150. Grid row intIndex is taken to be the same line as
        ' RedeemOrderList(intIndex), so rows and list entries must always be added and removed
        ' together.
        If intIndex <> -1 Then
            myOrderDetail = currentRedeemTransaction.RedeemOrderList(intIndex)
            myOrderDetail.Amount += currentAmount
            xptDisplayRedeemDetail.TableModel.Rows(intIndex).Cells(3).Text = Format(myOrderDetail.Amount, clsUtilData.StringFormat_Amount)
            xptDisplayRedeemDetail.TableModel.Rows(intIndex).Cells(4).Text = Format(myOrderDetail.Amount * myOrderDetail.PointPerUnit, clsUtilData.StringFormat_Amount)
        Else
            Dim intRedeemOrderDetailID As Integer
            ' The new line's detail ID is derived from the lines already in the list.
            intRedeemOrderDetailID = RedeemOrderDetail_Data.GetNewOrderDetailID(currentRedeemTransaction.RedeemOrderList)
            Dim szRedeemName As String
            szRedeemName = dtRedeemProduct.Rows(indexInRedeemProduct).Item("ProductName")
            InsertRedeemDetailIntoTableListview(szRedeemName, Format(currentPoint, clsUtilData.StringFormat_Amount), Format(currentAmount, clsUtilData.StringFormat_Amount), Format(currentPoint * currentAmount, clsUtilData.StringFormat_Amount))
            currentRedeemTransaction.RedeemOrderList.Add(RedeemOrderDetail_Data.NewRedeemProductDetail(intRedeemOrderDetailID, _
                        dtRedeemSetting.Rows(currentRedeemIndex).Item("RedeemID"), dtRedeemProduct.Rows(indexInRedeemProduct).Item("ProductID"), _
                        dtRedeemProduct.Rows(indexInRedeemProduct).Item("ProductCode"), dtRedeemProduct.Rows(indexInRedeemProduct).Item("ProductName"), _
                        currentAmount, currentPoint))
        End If

        Return True

    End Function

    ''' <summary>
    ''' Voucher/coupon lines are never merged; each click adds a separate one-unit line. Row 0 of
    ''' dtSelectVoucherCoupon must exist here, and it is loaded when the redeem name is chosen.
    ''' </summary>
    Private Function AddRedeemPointForCouponVoucher(ByVal couponVoucherName As String) As Boolean
        Dim currentPoint As Decimal = dtRedeemSetting.Rows(currentRedeemIndex).Item("RedeemPoint")
        Dim currentAmount As Decimal = 1
        Dim intRedeemOrderDetailID As Integer
        intRedeemOrderDetailID = RedeemOrderDetail_Data.GetNewOrderDetailID(currentRedeemTransaction.RedeemOrderList)
        InsertRedeemDetailIntoTableListview(couponVoucherName, Format(currentPoint, clsUtilData.StringFormat_Amount), Format(currentAmount, clsUtilData.StringFormat_Amount), Format(currentPoint * currentAmount, clsUtilData.StringFormat_Amount))

        currentRedeemTransaction.RedeemOrderList.Add(RedeemOrderDetail_Data.NewRedeemVoucherCouponDetail(intRedeemOrderDetailID, _
                    dtRedeemSetting.Rows(currentRedeemIndex).Item("RedeemID"), couponVoucherName, _
                    dtSelectVoucherCoupon.Rows(0).Item("VoucherTypeID"), dtSelectVoucherCoupon.Rows(0).Item("VoucherHeader"), _
                    dtSelectVoucherCoupon.Rows(0).Item("TypeID"), Nothing, currentPoint))

        Return True
    End Function

#End Region

#Region " KeyPad Function "

    ''' <summary>
    ''' The lookup reads txtMemberCode, so the keypad OK only finds a member when that box holds the
    ''' code.
    ''' </summary>
    Private Sub cmdKeyPadOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadOk.Click
        SearchMemberFromCode()
    End Sub
    Private Sub cmdKeyPadClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadClear.Click
        txtTarget.Text = ""
    End Sub
    ''' <summary>
    ''' Removes the last character, for example "1234" becomes "123". The empty check keeps the Mid
    ''' length from going negative.
    ''' </summary>
    Private Sub cmdKeyPadBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadBack.Click
        If txtTarget.Text <> "" Then
            txtTarget.Text = Mid(txtTarget.Text, 1, Len(txtTarget.Text) - 1)
        End If
    End Sub

    ''' <summary>
    ''' Each digit button replaces the current selection, or inserts at the caret when nothing is
    ''' selected.
    ''' </summary>
    Private Sub cmdKeyPadZero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadZero.Click
        txtTarget.SelectedText = "0"
    End Sub

    Private Sub cmdKeyPadOne_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadOne.Click
        txtTarget.SelectedText = "1"
    End Sub

    Private Sub cmdKeyPadTwo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadTwo.Click
        txtTarget.SelectedText = "2"
    End Sub

    Private Sub cmdKeyPadThree_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadThree.Click
        txtTarget.SelectedText = "3"
    End Sub

    Private Sub cmdKeyPadFour_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadFour.Click
        txtTarget.SelectedText = "4"
    End Sub

    Private Sub cmdKeyPadFive_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadFive.Click
        txtTarget.SelectedText = "5"
    End Sub

    Private Sub cmdKeyPadSix_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadSix.Click
        txtTarget.SelectedText = "6"
    End Sub

    Private Sub cmdKeyPadSeven_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadSeven.Click
        txtTarget.SelectedText = "7"
    End Sub

    Private Sub cmdKeyPadEight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadEight.Click
        txtTarget.SelectedText = "8"
    End Sub

    Private Sub cmdKeyPadNine_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKeyPadNine.Click
        txtTarget.SelectedText = "9"
    End Sub

#End Region

#Region " Cut Memory "

    ''' <summary>
    ''' Opens the completed-redeem dialog in void mode with a newly created authorize object.
    ''' </summary>
    Private Sub xcmdVoidRedeem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdVoidRedeem.Click
        Dim FAuthorize As New Data_POSAuthorize

        Dim frmRedeemDetail As New frmDisplayCompleteRedeemDetail(clsVariable, frmDisplayCompleteRedeemDetail.DisplayCompleteRedeemFor.ForVoid, FAuthorize)
        frmRedeemDetail.ShowDialog()
    End Sub

    ''' <summary>
    ''' Reprint is authorized as the logged-in staff member, copying ID, code and names from
    ''' POSStaffData into the authorize object passed to the dialog.
    ''' </summary>
    Private Sub xcmdReprintRedeem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdReprintRedeem.Click

        Dim FAuthorize As New Data_POSAuthorize
        FAuthorize.AuthorizeStaffID = clsUtilData.POSStaffData.iStaffID
        FAuthorize.AuthorizeStaffCode = clsUtilData.POSStaffData.szStaffCode
        FAuthorize.AuthorizeStaffFirstName = clsUtilData.POSStaffData.szStaffFirstName
        FAuthorize.AuthorizeStaffLastName = clsUtilData.POSStaffData.szStaffLastName

        Dim frmRedeemDetail As New frmDisplayCompleteRedeemDetail(clsVariable, frmDisplayCompleteRedeemDetail.DisplayCompleteRedeemFor.ForReprint, FAuthorize)
        frmRedeemDetail.ShowDialog()
    End Sub

#End Region

End Class
