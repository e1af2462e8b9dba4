''' <summary>
''' Dialog that lists a prepaid card's top-up transactions and lets the user pick one receipt,
''' returning the choice through read-only properties. The constructor stores the shared context and
''' the card filters, sets the control texts and scales the form to the screen. Loading the form
''' queries the history and fills the list view. The select button or a double-click copies the
''' chosen row's hidden IDs into fields and closes the form, while Cancel resets the result. The
''' caller should check ClickCancel after the dialog closes and only then read the transaction ID,
''' computer ID and receipt number.
''' </summary>
Friend Class frmSelectTopupReceiptForPayment
    Inherits System.Windows.Forms.Form

#Region "Field Name"
    Private Const FORM_WIDTH As Integer = 745
    Private Const FORM_HEIGHT As Integer = 497

    ''' <summary>
    ''' Subitem indexes into each list view row. Index 0 is the item's own empty text, so data
    ''' starts at 1, and the order must match the SubItems.Add calls in
    ''' InsertTopupReceiptDataIntoListview.
    ''' </summary>
    Private Const POSITION_RECEIPTNO As Integer = 1
    Private Const POSITION_SALEDATE As Integer = 2
    Private Const POSITION_TOPUPAMOUNT As Integer = 3
    Private Const POSITION_TRANSID As Integer = 4
    Private Const POSITION_COMID As Integer = 5
    Private Const POSITION_SHOPID As Integer = 6

    Private dtSearchTransaction As DataTable

    Private clsVariable As ClassGlobalVariable

    Private _cardID As Integer
    Private _cardProductLevelID As Integer
    Private _topupTransID As Integer
    Private _topupTransComID As Integer
    Private _topupReceiptNo As String
    ''' <summary>
    ''' Starts True in the constructor, so closing the form any way other than selecting a row
    ''' reports a cancel.
    ''' </summary>
    Private _clickCancel As Boolean
#End Region


#Region "Properties"
    Public ReadOnly Property TopupTransactionID() As Integer
        Get
            Return _topupTransID
        End Get
    End Property

    Public ReadOnly Property TopupComputerID() As Integer
        Get
            Return _topupTransComID
        End Get
    End Property

    Public ReadOnly Property TopupReceiptNo() As String
        Get
            Return _topupReceiptNo
        End Get
    End Property

    Public ReadOnly Property ClickCancel() As Boolean
        Get
            Return _clickCancel
        End Get
    End Property

#End Region


    Public Sub New(ByVal clsGlobal As ClassGlobalVariable, ByVal cardID As Integer, ByVal cardProductLevelID As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        clsVariable = clsGlobal

        SetControlPropertyInForm()

        'Call procedure set form size by screen resolution
        Me.Size = clsAdjustFormAndControl.AdjustForm.AdjustSizeByScreenResolution(New Size(FORM_WIDTH, FORM_HEIGHT))

        'Call procedure adjust control in this form to change size and location
        'follow the form that change to different screen resolution
        clsAdjustFormAndControl.AdjustForm.AdjustControlByScreenResolution(Me)

        'Call function adjust column of listview (add or subtract from designed column)
        'by screen resolution and visible scrollbar property
        clsAdjustFormAndControl.AdjustForm.AdjustColumnInListviewByScreenResolution(lvwBillNumber)

        ' These two values filter the history query run when the form loads.
        _cardID = cardID
        _cardProductLevelID = cardProductLevelID

        _topupTransID = 0
        _topupTransComID = 0
        _topupReceiptNo = ""
        _clickCancel = True

    End Sub

    Private Sub LoadTopupReceiptIntoListview()
        Dim intIndex As Integer
        Dim strSaleDate As String
        Dim strTopupAmount As String

        ' The query runs on each form load and replaces the previous table, and the list is
        ' cleared before it is refilled.
        dtSearchTransaction = PrepaidCardSQL.GetPrepaidCardHistoryForSelectTopupReceipt(clsVariable.POSDBUtil, clsVariable.POSConn, _
                        _cardID, _cardProductLevelID)

        lvwBillNumber.Items.Clear()

        For intIndex = 0 To dtSearchTransaction.Rows.Count - 1
            ' A null receipt number is written back as an empty string so it can be passed as the
            ' String receiptNo argument.
            If IsDBNull(dtSearchTransaction.Rows(intIndex)("ReceiptNumber")) Then
                dtSearchTransaction.Rows(intIndex)("ReceiptNumber") = ""
            End If

            strSaleDate = Format(dtSearchTransaction.Rows(intIndex)("PrepaidDate"), FrontUtil.clsUtilData.StringFormat_Date)
            strTopupAmount = Format(dtSearchTransaction.Rows(intIndex)("TopupAmount"), FrontUtil.clsUtilData.StringFormat_Price)

            ' Transaction, computer and shop IDs travel as hidden subitems so the click handler
            ' can read them back from the selected row.
            InsertTopupReceiptDataIntoListview(dtSearchTransaction.Rows(intIndex)("ReceiptNumber"), strSaleDate, _
                            strTopupAmount, CInt(dtSearchTransaction.Rows(intIndex)("TransactionID")), _
                            CInt(dtSearchTransaction.Rows(intIndex)("ComputerID")), CInt(dtSearchTransaction.Rows(intIndex)("ShopID")))
        Next

        ' With no rows, the select button is disabled so Select can't fire on an empty list.
        If dtSearchTransaction.Rows.Count = 0 Then
            cmdSelectBill.Enabled = False
        Else
            cmdSelectBill.Enabled = True
        End If
    End Sub

    Private Sub InsertTopupReceiptDataIntoListview(ByVal receiptNo As String, ByVal saleDate As String, ByVal topupAmount As String, _
                    ByVal transID As Integer, ByVal transComID As Integer, ByVal shopID As Integer)
        ' A new item has empty text, which takes subitem 0, so the first Add lands at
        ' POSITION_RECEIPTNO (1).
        Dim objItem As ListViewItem = New ListViewItem

        objItem.SubItems.Add(receiptNo)
        objItem.SubItems.Add(saleDate)
        objItem.SubItems.Add(topupAmount)
        ' IDs are stored as text and converted back with CInt in the selection handler.
        objItem.SubItems.Add(CStr(transID))
        objItem.SubItems.Add(CStr(transComID))
        objItem.SubItems.Add(CStr(shopID))

        lvwBillNumber.Items.Add(objItem)
    End Sub

    ''' <summary>
    ''' One handler serves both the select button and a double-click on the list.
    ''' </summary>
    Private Sub xcmdSelectBill_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectBill.Click, _
          lvwBillNumber.DoubleClick

        ' A click with no selected row returns without changing any result, and the dialog stays
        ' open.
        If lvwBillNumber.SelectedIndices.Count = 0 Then
            Exit Sub
        End If

        ' Only the first selected row is used. For example, a row whose subitem 4 holds "15" gives
        ' a TopupTransactionID of 15.
        _topupTransID = CInt(lvwBillNumber.Items.Item(lvwBillNumber.SelectedIndices.Item(0)).SubItems(POSITION_TRANSID).Text)

        _topupTransComID = CInt(lvwBillNumber.Items.Item(lvwBillNumber.SelectedIndices.Item(0)).SubItems(POSITION_COMID).Text)

        _topupReceiptNo = lvwBillNumber.Items.Item(lvwBillNumber.SelectedIndices.Item(0)).SubItems(POSITION_RECEIPTNO).Text

        _clickCancel = False

        ' ClickCancel is False at this point, so the caller treats the three result fields as
        ' valid.
        Me.Close()

    End Sub

    Private Sub frmSelectTopupReceiptForPayment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadTopupReceiptIntoListview()
    End Sub

    Private Sub SetControlPropertyInForm()
        'Call procedure set text in control from language file
        SetTextInControl()
    End Sub

    Private Sub SetTextInControl()
        ' Each text comes from the language function using the given IDs, with the Thai string as
        ' the fallback default.
        chdBillNumber.Text = FrontUtil.POSLanguageFunction.GetLanguageText(76, 1, "เลขที่ใบเสร็จ")
        chdTopupDate.Text = FrontUtil.POSLanguageFunction.GetLanguageText(76, 2, "วันที่เติมเงิน")
        chdTopupAmount.Text = FrontUtil.POSLanguageFunction.GetLanguageText(76, 3, "จำนวนเงินที่เติม")

        cmdSelectBill.Text = FrontUtil.POSLanguageFunction.GetLanguageText(76, 4, "เลือกใบเสร็จ")
        cmdCancel.Text = FrontUtil.POSLanguageFunction.GetLanguageText(76, 5, "ยกเลิก")

        ' The header label and the window title share the same language entry.
        lblHeader.Text = FrontUtil.POSLanguageFunction.GetLanguageText(76, 6, "เลือกใบเสร็จจากการเติมเงิน")
        Me.Text = FrontUtil.POSLanguageFunction.GetLanguageText(76, 6, "เลือกใบเสร็จจากการเติมเงิน")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Only the receipt number is cleared here. The transaction and computer IDs keep their
        ' values, so callers must check ClickCancel first.
        _topupReceiptNo = ""
        _clickCancel = True
        Me.Close()
    End Sub
End Class
