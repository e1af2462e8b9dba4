' Lets a POS operator search completed prepaid-card refunds in a date range, pick one, view its
' details and, in reprint mode, print its receipt again. The constructor fixes the mode and
' applies screen scaling, language text and the void-receipt checkbox setting. Load then shows the
' action button for that mode and may lock the search to the current date. Searching fills
' lvwBillNumber with one row per refund. Selecting a row reads the refund keys back out of that
' row, loads dtRefundDetail and fills the detail boxes, and only then are the action buttons
' enabled. The reprint handler prints from the dtRefundDetail loaded by the last selection.
Imports System.Data.SqlClient

Imports POSDBSQLFront.POSUtilSQL
Imports pRoMiSeUtil.pRoMiSeUtil
Imports TransferTransAndGenSaleDoc.TranSaleSQL

Friend Class frmDisplayCompletePrepaidRefundDetail

    ''' <summary>
    ''' Chosen once in the constructor. It decides which picture, which action button, which
    ''' search-time property and whether the void-receipt checkbox setting applies.
    ''' </summary>
    Public Enum DisplayCompleteRefundFor
        ForVoid
        ForReprint
    End Enum

    ''' <summary>
    ''' Base size in pixels, scaled by AdjustSizeByScreenResolution in the constructor.
    ''' </summary>
    Private Const FORM_WIDTH As Integer = 1008
    Private Const FORM_HEIGHT As Integer = 636
    ''' <summary>
    ''' Sub-item indexes into each lvwBillNumber row. Index 0 is the item's own text, which is left
    ''' empty, so the first added sub-item lands at 1. The order must match the Add calls in
    ''' InsertRefundDataIntoBillNumberListview.
    ''' </summary>
    Private Const POSITION_RECEIPTNO As Integer = 1
    Private Const POSITION_CARDNO As Integer = 2
    Private Const POSITION_REFUNDPRICE As Integer = 3
    Private Const POSITION_REFUNDID As Integer = 4
    Private Const POSITION_REFUNDCOMID As Integer = 5
    Private Const POSITION_SHOPID As Integer = 6

    ''' <summary>
    ''' Set in the constructor before any other method reads it.
    ''' </summary>
    Private _displayFor As DisplayCompleteRefundFor
    ''' <summary>
    ''' The reprint handler passes this staff member's code and first name to receipt printing.
    ''' </summary>
    Private _displayAuthorize As POSTypeClass.Data_POSAuthorize
    ''' <summary>
    ''' The sel fields are filled only by the select handler and stay at their defaults (0 or
    ''' Nothing) until a bill is selected.
    ''' </summary>
    Private selRefundID As Integer
    Private selRefundComID As Integer
    Private selTransShopID As Integer
    Private selReceiptNo As String
    Private selTotalRedeemPoint As Decimal
    Private selReceiptIndex As Integer
    ''' <summary>
    ''' Rows returned by the last search. dtRefundDetail below holds the selected refund, and only
    ''' its first row is read.
    ''' </summary>
    Private dtSearchRefundDetail As DataTable
    Private dtRefundDetail As DataTable

    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' These properties let the caller read back the last selected refund key and receipt number
    ''' after the form closes.
    ''' </summary>
    Public ReadOnly Property SelectRefundID() As Integer
        Get
            Return selRefundID
        End Get
    End Property
    Public ReadOnly Property SelectRefundComputerID() As Integer
        Get
            Return selRefundComID
        End Get
    End Property

    Public ReadOnly Property SelectReceiptNo() As String
        Get
            Return selReceiptNo
        End Get
    End Property

    Public Sub New(ByVal clsGlobal As ClassGlobalVariable, ByVal displayRefundFor As DisplayCompleteRefundFor, ByVal displayAuthorize As POSTypeClass.Data_POSAuthorize)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _displayFor = displayRefundFor
        _displayAuthorize = displayAuthorize
        clsVariable = clsGlobal
        '*** Adjust Form And Control ***
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbDisplayTransactionDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(grbSearchCompleteTransactionDetail)
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(lvwBillNumber)

        SetControlPropertyInForm()

        Select Case _displayFor
            Case DisplayCompleteRefundFor.ForReprint
                chkPrintVoidReceipt.Visible = False 'กรณีพิมพ์ใบเสร็จแล้วไม่ได้เลือกช่อง พิมพ์ใบเสร็จแล้ว
                picReprintTransaction.Visible = True
                picVoidTransaction.Visible = False
            Case DisplayCompleteRefundFor.ForVoid
                ' PrintVoidBillOption 0 shows the checkbox ticked so the operator can choose, 1
                ' hides it ticked, and 2 hides it unticked. Any other value leaves the designer
                ' settings.
                Select Case FrontUtil.clsUtilData.POSComputerProperty("PrintVoidBillOption")
                    Case 0 'สามารถเลือกที่จะพิมพ์ Void Bill ได้
                        Me.chkPrintVoidReceipt.Visible = True
                        Me.chkPrintVoidReceipt.Checked = True
                    Case 1 'พิมพ์ Void Bill ปกติ
                        Me.chkPrintVoidReceipt.Visible = False
                        Me.chkPrintVoidReceipt.Checked = True
                    Case 2 'ระบบจะไม่พิมพ์ Void Bill 
                        Me.chkPrintVoidReceipt.Visible = False
                        Me.chkPrintVoidReceipt.Checked = False
                End Select

                picReprintTransaction.Visible = False
                picVoidTransaction.Visible = True
        End Select
    End Sub

    Private Sub cmdClose_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub xcmdSearchBill_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearchBill.Click
        ' The Integer 2 is converted to the string "2" and passed as the last search argument.
        Dim transProductBarcodeShopID As String = 2
        Dim i As Integer

        ' Searches between the two picker dates for the current POS shop.
        dtSearchRefundDetail = PrepaidCardSQL.SearchListOfPrepaidRefundBillByDate(clsVariable.POSDBUtil, clsVariable.POSConn, _
                                                                                  dtpBillStartDate.Value, dtpBillEndDate.Value, _
                                                                                  FrontUtil.clsUtilData.POSShopID, transProductBarcodeShopID)
        ' The list and detail boxes are cleared before the row count is checked, so an empty
        ' search shows nothing from an earlier one.
        lvwBillNumber.Items.Clear()
        ClearRefundDetailControl()
        ' On no rows the action buttons are disabled, and cmdSelectBill keeps its previous state,
        ' which is disabled from Load if no earlier search filled the list.
        If dtSearchRefundDetail.Rows.Count = 0 Then
            xcmdSubmitVoidBill.Enabled = False
            xcmdReprintBill.Enabled = False
            Exit Sub
        End If
        For i = 0 To dtSearchRefundDetail.Rows.Count - 1
            Dim receiptNo As String
            Dim CardNo As String
            Dim redeemPointAmount As String
            Dim refundID As Integer
            Dim refundComID As Integer
            Dim shopID As Integer
            Dim headerCode As String

            ' A null document header becomes an empty string before it is passed to
            ' GetReceiptHeader.
            If IsDBNull(dtSearchRefundDetail.Rows(i)("DocumentTypeHeader")) = True Then
                headerCode = ""
            Else
                headerCode = dtSearchRefundDetail.Rows(i)("DocumentTypeHeader")
            End If
            ' Builds the displayed receipt number from the header, the literal 0, and the receipt
            ' year, month and ID of the refund row.
            receiptNo = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader( _
                        headerCode, _
                        0, _
                        dtSearchRefundDetail.Rows(i)("ReceiptYear"), _
                        dtSearchRefundDetail.Rows(i)("ReceiptMonth"), _
                        dtSearchRefundDetail.Rows(i)("ReceiptID"))
            ' A null card number is shown as an empty cell.
            If IsDBNull(dtSearchRefundDetail.Rows(i)("CardNo")) = False Then
                CardNo = dtSearchRefundDetail.Rows(i)("CardNo")
            Else
                CardNo = ""
            End If
            ' The refund amount is stored in the list as text already formatted with the POS price
            ' format.
            redeemPointAmount = Format(dtSearchRefundDetail.Rows(i)("RefundAmount"), FrontUtil.clsUtilData.StringFormat_Price)
            refundID = dtSearchRefundDetail.Rows(i)("RefundID")
            refundComID = dtSearchRefundDetail.Rows(i)("RefundComputerID")
            shopID = dtSearchRefundDetail.Rows(i)("ShopID")
            Me.InsertRefundDataIntoBillNumberListview(receiptNo, CardNo, redeemPointAmount, refundID, refundComID, shopID)
        Next

        ' After a fill the actions stay disabled until a row is selected.
        xcmdSubmitVoidBill.Enabled = False
        xcmdReprintBill.Enabled = False
        cmdSelectBill.Enabled = True
    End Sub

    ''' <summary>
    ''' Adds one row. The six sub-items are added in the order the POSITION_ constants expect, and
    ''' the integers are stored as their text.
    ''' </summary>
    Private Sub InsertRefundDataIntoBillNumberListview(ByVal receiptNo As String, ByVal cardNo As String, ByVal totalRefundPrice As String, ByVal refundID As Integer, ByVal refundComID As Integer, ByVal shopID As Integer)
        Dim li As New ListViewItem

        li.SubItems.Add(receiptNo)
        li.SubItems.Add(cardNo)
        li.SubItems.Add(totalRefundPrice)
        li.SubItems.Add(refundID)
        li.SubItems.Add(refundComID)
        li.SubItems.Add(shopID)
        lvwBillNumber.Items.Add(li)
    End Sub

    ''' <summary>
    ''' Runs for both the select button and a double-click, and uses only the first selected row.
    ''' Each Text value is converted back to Integer, which works because
    ''' InsertRefundDataIntoBillNumberListview wrote those cells from integers.
    ''' </summary>
    Private Sub xcmdSelectBill_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectBill.Click, lvwBillNumber.DoubleClick
        If lvwBillNumber.SelectedIndices.Count = 0 Then
            Exit Sub
        End If
        selRefundID = lvwBillNumber.Items(lvwBillNumber.SelectedIndices(0)).SubItems(POSITION_REFUNDID).Text
        selRefundComID = lvwBillNumber.Items(lvwBillNumber.SelectedIndices(0)).SubItems(POSITION_REFUNDCOMID).Text
        selTransShopID = lvwBillNumber.Items(lvwBillNumber.SelectedIndices(0)).SubItems(POSITION_SHOPID).Text
        selReceiptNo = lvwBillNumber.Items(lvwBillNumber.SelectedIndices(0)).SubItems(POSITION_RECEIPTNO).Text

        selReceiptIndex = lvwBillNumber.SelectedIndices(0)
        ' The detail is fetched by the pair of refund ID and refund computer ID, not by the
        ' receipt number.
        dtRefundDetail = PrepaidCardSQL.GetPrepaidRefundDetail(clsVariable.POSDBUtil, clsVariable.POSConn, selRefundID, selRefundComID)
        ' The action buttons are enabled only after dtRefundDetail is loaded, so the reprint
        ' handler always has a table to print from.
        InsertRefundDetail()
        xcmdSubmitVoidBill.Enabled = True
        xcmdReprintBill.Enabled = True
    End Sub

    ''' <summary>
    ''' Empties every detail box. It is used on Load and before each search.
    ''' </summary>
    Private Sub ClearRefundDetailControl()
        txtReceiptNumber.Text = ""
        txtRefundDate.Text = ""
        txtMemberCode.Text = ""
        txtMemberName.Text = ""
        txtCardNo.Text = ""
        txtTopupReceiptNo.Text = ""
        txtTopupAmount.Text = ""
        txtRefundAmount.Text = ""
        txtRefundNote.Text = ""
    End Sub

    ''' <summary>
    ''' Shows the first detail row. On an empty table it returns without touching the boxes or the
    ''' buttons. Null member, note and header fields are replaced with empty strings in the table
    ''' itself, so the later text assignments and the printed reprint both see empty strings instead
    ''' of DBNull.
    ''' </summary>
    Private Sub InsertRefundDetail()
        If dtRefundDetail.Rows.Count = 0 Then
            Exit Sub
        End If
        txtReceiptNumber.Text = selReceiptNo
        txtRefundDate.Text = Format(dtRefundDetail.Rows(0)("RefundDate"), FrontUtil.clsUtilData.StringFormat_Date)
        If IsDBNull(dtRefundDetail.Rows(0)("MemberCode")) = True Then
            dtRefundDetail.Rows(0)("MemberCode") = ""
        End If
        If IsDBNull(dtRefundDetail.Rows(0)("MemberFirstName")) = True Then
            dtRefundDetail.Rows(0)("MemberFirstName") = ""
        End If
        If IsDBNull(dtRefundDetail.Rows(0)("MemberLastName")) = True Then
            dtRefundDetail.Rows(0)("MemberLastName") = ""
        End If
        If IsDBNull(dtRefundDetail.Rows(0)("RefundNote")) = True Then
            dtRefundDetail.Rows(0)("RefundNote") = ""
        End If
        txtMemberCode.Text = dtRefundDetail.Rows(0)("MemberCode")
        ' First and last names are joined with two spaces. A missing part leaves just the spaces
        ' around the other one.
        txtMemberName.Text = dtRefundDetail.Rows(0)("MemberFirstName") & "  " & dtRefundDetail.Rows(0)("MemberLastName")
        ' ToString turns a null card number into an empty string, so this field needs no patching.
        txtCardNo.Text = dtRefundDetail.Rows(0)("CardNo").ToString()
        Dim refundHeader As String
        If IsDBNull(dtRefundDetail.Rows(0)("TransReceiptHeader")) = True Then
            dtRefundDetail.Rows(0)("TransReceiptHeader") = ""
        End If
        ' Formats the top-up receipt number from its header, year, month and ID. This call passes
        ' four arguments, unlike the five in the search.
        refundHeader = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader( _
                       dtRefundDetail.Rows(0)("TransReceiptHeader"), _
                       dtRefundDetail.Rows(0)("TransReceiptYear"), _
                       dtRefundDetail.Rows(0)("TransReceiptMonth"), _
                       dtRefundDetail.Rows(0)("TransReceiptID"))


        txtTopupReceiptNo.Text = refundHeader
        txtTopupAmount.Text = Format(dtRefundDetail.Rows(0)("TotalTopupAmount"), FrontUtil.clsUtilData.StringFormat_Price)
        txtRefundAmount.Text = Format(dtRefundDetail.Rows(0)("RefundAmount"), FrontUtil.clsUtilData.StringFormat_Price)
        If IsDBNull(dtRefundDetail.Rows(0)("RefundNote")) = True Then
            dtRefundDetail.Rows(0)("RefundNote") = ""
        End If
        txtRefundNote.Text = dtRefundDetail.Rows(0)("RefundNote")
    End Sub

    Private Sub xcmdSubmitVoidBill_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdSubmitVoidBill.Click
    End Sub

    Private Sub xcmdReprintBill_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xcmdReprintBill.Click
        ' The server clock, not the local one, supplies the print date and time.
        Dim objDateTime As DateTime = POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(clsVariable.POSDBUtil, clsVariable.POSConn)
        ' The print data must be prepared before PrintReceipt is called. It takes the patched
        ' detail table, the authorizing staff from the constructor and the reprint receipt type.
        clsVariable.clsPrintReceipt.PrepareDataForPrintRefundPrepaidDetail( _
                clsVariable, dtRefundDetail, _
                _displayAuthorize.AuthorizeStaffCode, _
                _displayAuthorize.AuthorizeStaffFirstName, _
                clsPrintRedeemReceipt.PrintRefundReceiptType.ReprintRefundReceipt, _
                objDateTime)
        clsVariable.clsPrintReceipt.PrintReceipt()
    End Sub

    ''' <summary>
    ''' Runs after the constructor. The dates default to the POS current date, both action buttons
    ''' are hidden, and then only the one for the mode is shown, disabled until a bill is selected.
    ''' </summary>
    Private Sub frmDisplayCompletePrepaidRefundDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim refundTimeCon As Integer
        dtpBillStartDate.Value = FrontUtil.clsUtilData.POSCurrentDate.Date
        dtpBillEndDate.Value = FrontUtil.clsUtilData.POSCurrentDate.Date
        cmdSelectBill.Enabled = False
        ClearRefundDetailControl()
        xcmdReprintBill.Visible = False
        xcmdSubmitVoidBill.Visible = False
        Select Case _displayFor
            Case DisplayCompleteRefundFor.ForReprint
                xcmdReprintBill.Visible = True
                xcmdReprintBill.Enabled = False
                ' Each mode reads its own shop property for how far back a search may reach.
                refundTimeCon = FrontUtil.clsUtilData.POSShopProperty("ReprintSearchTimeCondition")
            Case DisplayCompleteRefundFor.ForVoid
                xcmdSubmitVoidBill.Visible = True
                xcmdSubmitVoidBill.Enabled = False
                refundTimeCon = FrontUtil.clsUtilData.POSShopProperty("VoidSearchTimeCondition")
        End Select
        ' A value of 1 or 2 locks the search to the POS current date by disabling the start picker
        ' and hiding the end picker and its label. Any other value leaves the range editable.
        Select Case refundTimeCon
            Case 1, 2 'Search Today only
                Me.dtpBillStartDate.Value = FrontUtil.clsUtilData.POSCurrentDate.Date
                Me.dtpBillEndDate.Value = FrontUtil.clsUtilData.POSCurrentDate.Date
                Me.lblToDate.Visible = False
                Me.dtpBillStartDate.Enabled = False
                Me.dtpBillEndDate.Visible = False
                Me.lblToDate.Visible = False
        End Select


    End Sub

#Region "Set Text In Form"

    ''' <summary>
    ''' Called from the constructor after _displayFor is set, so the mode-specific titles below are
    ''' correct.
    ''' </summary>
    Private Sub SetControlPropertyInForm()
        SetTextInControl()
    End Sub

    Private Sub SetTextInControl()
        ' Each caption comes from GetLanguageText, called with two numeric keys and a literal
        ' text.
        Me.lblFromDate.Text = FrontUtil.POSLanguageFunction.GetLanguageText(53, 1, "วันที่")
        Me.lblToDate.Text = FrontUtil.POSLanguageFunction.GetLanguageText(53, 2, "ถึง")
        Me.grbSearchCompleteTransactionDetail.Text = FrontUtil.POSLanguageFunction.GetLanguageText(53, 18, "ค้นหาใบเสร็จที่ต้องการ")
        ' The first column heading stays blank because that column holds the item text, which is
        ' always empty.
        Me.chdNo.Text = ""
        Me.chdVoidBillNumber.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 1, "เลขที่ใบเสร็จ")
        Me.chdPrepaidCardNo.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 2, "Card No.")
        Me.chdTotalPoint.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 3, "เงินที่คืน")
        Me.grbDisplayTransactionDetail.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 4, "รายละเอียดของการคืนเงิน")
        Me.lblReceiptNumber.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 5, "เลขที่ใบเสร็จ :")
        Me.lblRefundDate.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 6, "วันที่คืนเงิน :")
        Me.lblCardNo.Text = FrontUtil.POSLanguageFunction.GetLanguageText(70, 2, "Prepaid No :")
        Me.lblMemberCode.Text = FrontUtil.POSLanguageFunction.GetLanguageText(70, 5, "รหัสสมาชิก :")
        Me.lblMemberName.Text = FrontUtil.POSLanguageFunction.GetLanguageText(70, 6, "ชื่อสมาชิก :")
        Me.lblTopupReceiptNo.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 7, "เลขที่ใบเสร็จการเติมเงิน:")
        Me.lblTopupAmount.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 8, "จำนวนเงินเติม :")
        Me.lblRefundAmount.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 9, "จำนวนเงินที่คืน :")
        Me.lblRefundNote.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 10, "หมายเหตุ :")
        Me.cmdSearchBill.Text = FrontUtil.POSLanguageFunction.GetLanguageText(53, 19, "แสดงรายการค้นหา")
        Me.cmdSelectBill.Text = FrontUtil.POSLanguageFunction.GetLanguageText(53, 20, "เลือกใบเสร็จ")
        Me.cmdClose.Text = FrontUtil.POSLanguageFunction.GetLanguageText(53, 21, "Close")
        Me.chkPrintVoidReceipt.Text = FrontUtil.POSLanguageFunction.GetLanguageText(53, 15, "พิมพ์ใบเสร็จที่ยกเลิก")
        Me.xcmdReprintBill.Text = FrontUtil.POSLanguageFunction.GetLanguageText(53, 16, "พิมพ์ใบเสร็จ")
        Me.xcmdSubmitVoidBill.Text = FrontUtil.POSLanguageFunction.GetLanguageText(53, 17, "ยกเลิกใบเสร็จ")
        ' The window title and the header label get the same text for the mode.
        Select Case _displayFor
            Case DisplayCompleteRefundFor.ForReprint
                Me.lblHeader.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 11, "เลือกรายการการคืนเงินเพื่อทำการพิมพ์ซ้ำ")
                Me.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 11, "เลือกรายการการคืนเงินเพื่อทำการพิมพ์ซ้ำ")
            Case DisplayCompleteRefundFor.ForVoid
                Me.lblHeader.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 12, "เลือกรายการคืนเงินเพื่อทำการยกเลิก")
                Me.Text = FrontUtil.POSLanguageFunction.GetLanguageText(78, 12, "เลือกรายการคืนเงินเพื่อทำการยกเลิก")
        End Select
    End Sub

#End Region

End Class
