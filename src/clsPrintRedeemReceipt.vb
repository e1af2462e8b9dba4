' Turns a redemption transaction (print, reprint or void) or a prepaid refund row into an ordered
' list of typed receipt lines, then renders that list on a receipt printer. The two Prepare
' methods each clear and refill the shared _printReceiptList; PrintReceipt must be called after
' one of them and reads the same list. PrintReceipt picks one of two renderers from
' clsUtilData.POSPrintReceiptFromOPOS: a Windows PrintDocument that draws in millimetres, or an
' OPOS printer that buffers the lines in one print transaction. Printer names, margins, fonts,
' formats and shop settings all come from clsUtilData.
Imports POSTypeClass
Imports FrontUtil
Imports FrontCenterObjectLib
Imports pRoMiSeUtil
Imports PrintUtilNET
Imports POSOPOSPrintUtil
Friend Class clsPrintRedeemReceipt
    ''' <summary>
    ''' Declared WithEvents so the Handles clause on pdocPrintReport_PrintPage can attach to its
    ''' PrintPage event. The one instance is reused for every receipt this object prints.
    ''' </summary>
    Private WithEvents pdocPrintReceipt As New Drawing.Printing.PrintDocument
    ''' <summary>
    ''' The three font fields start as fixed defaults. PrintReceipt overwrites them with the
    ''' configured fonts before each Windows print, so only the OPOS path leaves them unchanged.
    ''' </summary>
    Private receiptHeaderFont As New Font("BrowalliaUPC", 14)
    Private receiptDetailFont As New Font("BrowalliaUPC", 14)
    Private receiptProductFont As New Font("BrowalliaUPC", 14)
    ''' <summary>
    ''' Holds the lines for the next print. Both Prepare methods empty it first, so a receipt never
    ''' carries lines over from an earlier one. Both renderers walk it by index in insertion order.
    ''' </summary>
    Friend _printReceiptList As New List(Of PrintReceiptOrder_Data)

    ''' <summary>
    ''' Each value selects which header, footer and extra title lines
    ''' PrepareDataForPrintRedeemTransaction emits.
    ''' </summary>
    Public Enum PrintRedeemReceiptType As Integer
        PrintRedeemReceipt = 0
        ReprintRedeemReceipt = 1
        VoidRedeemReceipt = 2
    End Enum

    ''' <summary>
    ''' Has only a print and a reprint variant. Any other integer cast to this type falls to Case
    ''' Else in the refund method and gets empty header and footer tables.
    ''' </summary>
    Public Enum PrintRefundReceiptType As Integer
        PrintRefundReceipt = 0
        ReprintRefundReceipt = 1
    End Enum
    ''' <summary>
    ''' Renders whatever the last Prepare call left in _printReceiptList. On the Windows path,
    ''' Print() raises PrintPage before it returns. On the OPOS path, the Boolean result of
    ''' PrintReportFromOPOS is discarded, so callers cannot see an OPOS failure except through its
    ''' message box.
    ''' </summary>
    Public Sub PrintReceipt()
        If clsUtilData.POSPrintReceiptFromOPOS = False Then
            pdocPrintReceipt.PrinterSettings.PrinterName = clsUtilData.POSReceiptPrinter.PrinterName
            ' StandardPrintController prints without the progress dialog that the default Windows
            ' Forms controller shows.
            pdocPrintReceipt.PrintController = New Drawing.Printing.StandardPrintController
            ' The detail and product fonts are both set from the same configured
            ' product-and-payment font. Font types 4, 5 and any other value therefore print alike,
            ' unless the defaults are kept.
            receiptHeaderFont = clsUtilData.POSReceiptOtherLineHeaderFont
            receiptDetailFont = clsUtilData.POSReceiptProductAndPaymentFont
            receiptProductFont = clsUtilData.POSReceiptProductAndPaymentFont
            pdocPrintReceipt.Print()
        Else
            Call PrintReportFromOPOS()
        End If

    End Sub

    ''' <summary>
    ''' Draws every list entry top to bottom on one page, keeping a running vertical position. Each
    ''' case either draws and then calls NextLine, or calls a helper that returns the new position
    ''' itself. HasMorePages is never set, so the document ends after this single page, however long
    ''' the list is.
    ''' </summary>
    Private Sub pdocPrintReport_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdocPrintReceipt.PrintPage
        Dim leftMargin As Integer = clsUtilData.POSReceiptPrinter.MarginLeft
        ' rightMargin is an absolute coordinate, not a width. For example, MarginLeft 3 and
        ' PaperWidth 72 give rightMargin 75, and centred items are placed between 3 and 75.
        Dim rightMargin As Integer = clsUtilData.POSReceiptPrinter.MarginLeft + clsUtilData.POSReceiptPrinter.PaperWidth
        Dim formatFont As Font
        Dim paItemCount As Short
        ' The running vertical position starts at the top of the page. Every branch that prints
        ' must return or assign the advanced value, or the next line overdraws this one.
        Dim StartYPos As Single = 0

        If pdocPrintReceipt.DefaultPageSettings.Landscape Then pdocPrintReceipt.DefaultPageSettings.Landscape = False
        Try
            ' From here on, the margins, image widths and the +20 and +30 image bounds are all
            ' read as millimetres.
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            For paItemCount = 0 To _printReceiptList.Count - 1
                Dim tmpPrintLineData As PrintReceiptOrder_Data = _printReceiptList.Item(paItemCount)
                ' Font types 1 and 2 share the header font. Any type without its own case,
                ' including 0, gets the product font.
                Select Case tmpPrintLineData.FontType
                    Case 1, 2
                        formatFont = receiptHeaderFont
                    Case 4
                        formatFont = receiptDetailFont
                    Case 5
                        formatFont = receiptProductFont
                    Case Else
                        formatFont = receiptProductFont
                End Select
                Select Case tmpPrintLineData.LineType
                    Case 1 'align left
                        PritUtilNET.PrintLeft(e.Graphics, formatFont, tmpPrintLineData.LeftText, leftMargin, StartYPos)
                        ' Underlining is a second draw at the same Y, using text built by
                        ' UnderLineText, before the line advance. Line types 13, 11, 19 and 5
                        ' ignore IsUnderLine on this path.
                        If tmpPrintLineData.IsUnderLine = True Then
                            PritUtilNET.PrintLeft(e.Graphics, formatFont, PritUtilNET.UnderLineText(e.Graphics, formatFont, tmpPrintLineData.LeftText), leftMargin, StartYPos, Brushes.Black)
                        End If
                        ' The returned position becomes the top of the next entry. The configured
                        ' POSReceiptNextNoLine value is passed to every ordinary advance.
                        StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, clsUtilData.POSReceiptNextNoLine)
                    Case 2 'align right
                        PritUtilNET.PrintRight(e.Graphics, formatFont, tmpPrintLineData.RightText, rightMargin, StartYPos)
                        If tmpPrintLineData.IsUnderLine = True Then
                            PritUtilNET.PrintRight(e.Graphics, formatFont, PritUtilNET.UnderLineText(e.Graphics, formatFont, tmpPrintLineData.RightText), rightMargin, StartYPos, Brushes.Black)
                        End If
                        StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, clsUtilData.POSReceiptNextNoLine)
                    Case 3 'align center
                        PritUtilNET.PrintInCenter(e.Graphics, formatFont, tmpPrintLineData.CenterText, leftMargin, rightMargin, StartYPos)
                        If tmpPrintLineData.IsUnderLine = True Then
                            PritUtilNET.PrintInCenter(e.Graphics, formatFont, PritUtilNET.UnderLineText(e.Graphics, formatFont, tmpPrintLineData.CenterText), leftMargin, rightMargin, StartYPos)
                        End If
                        StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, clsUtilData.POSReceiptNextNoLine)
                    Case 4 ' 3 column
                        PritUtilNET.PrintIn3Column(e.Graphics, formatFont, tmpPrintLineData.LeftText, tmpPrintLineData.CenterText, tmpPrintLineData.RightText, leftMargin, rightMargin, StartYPos)
                        If tmpPrintLineData.IsUnderLine = True Then
                            PritUtilNET.PrintIn3Column(e.Graphics, formatFont, PritUtilNET.UnderLineText(e.Graphics, formatFont, tmpPrintLineData.LeftText), PritUtilNET.UnderLineText(e.Graphics, formatFont, tmpPrintLineData.CenterText), PritUtilNET.UnderLineText(e.Graphics, formatFont, tmpPrintLineData.RightText), leftMargin, rightMargin, StartYPos)
                        End If
                        StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, clsUtilData.POSReceiptNextNoLine)
                    Case 13  '3 column amount first
                        PritUtilNET.PrintIn3ColumnAmountFirst(e.Graphics, formatFont, tmpPrintLineData.LeftText, tmpPrintLineData.CenterText, tmpPrintLineData.RightText, leftMargin, rightMargin, StartYPos)
                        StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, clsUtilData.POSReceiptNextNoLine)

                    Case 11 '4 column
                        PritUtilNET.PrintIn4Column(e.Graphics, formatFont, tmpPrintLineData.NameText, tmpPrintLineData.LeftText, tmpPrintLineData.CenterText, tmpPrintLineData.RightText, leftMargin, rightMargin, StartYPos)
                        StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, clsUtilData.POSReceiptNextNoLine)
                    Case 19
                        ' Type 19 lets the helper compute the next Y itself. The spacing setting
                        ' is reduced to a Boolean, nonzero or not, for this call.
                        StartYPos = PritUtilNET.PrintLeftRightAcrossPage(e.Graphics, formatFont, tmpPrintLineData.LeftText, tmpPrintLineData.RightText, leftMargin, rightMargin, StartYPos, Brushes.Black, 0, clsUtilData.POSReceiptNextNoLine <> 0)
                    Case 5 ' align left-right
                        PritUtilNET.PrintLeftRight(e.Graphics, formatFont, tmpPrintLineData.LeftText, tmpPrintLineData.RightText, leftMargin, rightMargin, StartYPos)
                        StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, clsUtilData.POSReceiptNextNoLine)
                    Case 6 ' line
                        ' Type 6 draws nothing, so it just leaves a blank line of the current
                        ' font's height and spacing.
                        StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, clsUtilData.POSReceiptNextNoLine)
                    Case 7 ' double dot line
                        StartYPos = PritUtilNET.PrintDoubleDotLineAcrossPage(e.Graphics, formatFont, leftMargin, rightMargin, StartYPos)
                    Case 8
                        StartYPos = PritUtilNET.PrintDotLineAcrossPage(e.Graphics, formatFont, leftMargin, rightMargin, StartYPos)
                    Case 9
                        StartYPos = PritUtilNET.PrintAcrossPage(e.Graphics, formatFont, tmpPrintLineData.LeftText, leftMargin, rightMargin, StartYPos, Brushes.Black, 0, clsUtilData.POSReceiptNextNoLine)
                    Case 10

                        Try

                            ' Always takes logo entry 1, the same entry the Prepare methods check
                            ' before adding a logo line. Any exception in this block, such as a
                            ' missing or unmeasurable image, skips the logo and the entry's line
                            ' advance, and printing goes on with the next entry.
                            Dim tmpheaderData As HeaderLogo_Data = clsUtilData.GetHeaderLogoDataFromArrayList(1)
                            Dim imageWidth As Single
                            imageWidth = pRoMiSeUtil.pRoMiSeUtil.ConvertImageWidthFromPixelToMillimeter(tmpheaderData.HeaderLogo)
                            ' Centres the image between the margins. With margins 3 and 75 and a
                            ' 40 mm logo: 3 + (72 − 40) / 2 = 19. A logo wider than 72 mm gives a
                            ' start left of the margin, which the next check clamps to 3.
                            imageWidth = leftMargin + ((rightMargin - leftMargin) - imageWidth) / 2
                            If imageWidth < leftMargin Then
                                imageWidth = leftMargin
                            End If
                            ' The image is confined to a box from StartYPos down to 20 mm below
                            ' it. PrintImage returns the Y after the image, which the following
                            ' NextLine advances again.
                            StartYPos = PritUtilNET.PrintImage(e.Graphics, imageWidth, rightMargin, StartYPos, StartYPos + 20, tmpheaderData.HeaderLogo)
                            StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, clsUtilData.POSReceiptNextNoLine)

                        Catch ex As Exception

                        End Try
                    Case 14 'Bar Code
                        Try
                            Dim imageBarCode As System.Drawing.Image
                            Dim imageWidth As Single
                            Dim paperWidth As Single

                            ' The barcode is generated from LeftText, the value the redeem receipt
                            ' puts there for voucher numbers.
                            imageBarCode = FrontCenterObjectLib.FrontObjLib.GetImageBarCodeFromText(tmpPrintLineData.LeftText)

                            imageWidth = pRoMiSeUtil.pRoMiSeUtil.ConvertImageWidthFromPixelToMillimeter(imageBarCode)
                            paperWidth = rightMargin - leftMargin
                            ' If the first barcode image is wider than the printable width, it is
                            ' rebuilt as a TIFF barcode and remeasured. The extra single-line
                            ' advance before it is fixed at 1, not the configured spacing.
                            If imageWidth > paperWidth Then
                                imageBarCode = FrontCenterObjectLib.FrontObjLib.GetImageTiffBarCodeFromText(tmpPrintLineData.LeftText)
                                imageWidth = pRoMiSeUtil.pRoMiSeUtil.ConvertImageWidthFromPixelToMillimeter(imageBarCode)
                                StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, 1)
                            End If

                            ' Same centring and clamp as the logo. A TIFF barcode that is still
                            ' wider than the paper starts at leftMargin and is bounded by
                            ' rightMargin in PrintImage.
                            imageWidth = leftMargin + ((rightMargin - leftMargin) - imageWidth) / 2
                            If imageWidth < leftMargin Then
                                imageWidth = leftMargin
                            End If
                            StartYPos = PritUtilNET.PrintImage(e.Graphics, imageWidth, rightMargin, StartYPos, StartYPos + 30, imageBarCode)
                            ' The advance after the image uses NextLine's default spacing. The
                            ' centred blank text and the final configured advance then add a
                            ' second gap below the barcode.
                            StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos)
                            PritUtilNET.PrintInCenter(e.Graphics, formatFont, "  ", leftMargin, rightMargin, StartYPos)
                            StartYPos = PritUtilNET.NextLine(e.Graphics, formatFont, StartYPos, clsUtilData.POSReceiptNextNoLine)
                        Catch ex As Exception
                            ' A barcode failure is logged rather than shown, and the loop
                            ' continues with the next entry.
                            Call clsUtilData.WriteDataToLogFile("Print BarCode Falied : " & ex.ToString, "")
                        End Try

                End Select
            Next
        Catch ex As Exception
            ' An exception outside the logo and barcode blocks ends the loop. Entries already
            ' drawn stay on the page, and the rest of the list is not printed.
            MsgBox(ex.Message)
        End Try



    End Sub
    ''' <summary>
    ''' In asynchronous mode, OPOS print calls return once output is queued, so errors raised by the
    ''' printing itself arrive through the device's error event, not as exceptions caught here. The
    ''' first TransactionPrint call starts buffering everything up to the closing TransactionPrint
    ''' call. The buffered lines, the feed and the cut are then printed as one unit. If an exception
    ''' is thrown between the two calls, the catch block closes the transaction, shows the message
    ''' and returns False.
    ''' </summary>
    Friend Function PrintReportFromOPOS() As Boolean
        Try
            ' shelfPosition and the two lot and expiry flags are fixed for the whole call and
            ' passed unchanged to every text helper, so no receipt from this class prints lot
            ' numbers or expiry dates.
            Dim shelfPosition As Integer = 1
            Dim tmpPrintLineData As PrintReceiptOrder_Data
            Dim paItemCount As Short

            clsUtilData.OPOSReceiptPrinter.AsyncMode = True
            clsUtilData.OPOSReceiptPrinter.TransactionPrint(POSPrinterConst.PTR_S_RECEIPT, POSPrinterConst.PTR_TP_TRANSACTION)
            ' The code page and Thai font are set inside the transaction, before any text is sent.
            ReceiptPrintUtil.SetPrintThaiFont(clsUtilData.OPOSReceiptPrinter, clsUtilData.OPOSPrinterCodePage)
            Dim printProductLotNumber As Boolean = False
            Dim printProductExpireDate As Boolean = False
            For paItemCount = 0 To _printReceiptList.Count - 1
                tmpPrintLineData = _printReceiptList.Item(paItemCount)
                ' The LineType codes mirror those in pdocPrintReport_PrintPage, so both printer
                ' paths must be changed together. Type 14 (barcode) prints its number as centred
                ' text on an OPOS printer.
                ' Type 11 maps to the price-first four-column call, which differs from the Windows
                ' path.
                Select Case tmpPrintLineData.LineType
                    Case 1 'align left
                        ReceiptPrintUtil.PrintLeft(clsUtilData.OPOSReceiptPrinter, tmpPrintLineData.LeftText, clsUtilData.OPOSPrinterCodePage, shelfPosition, tmpPrintLineData.IsUnderLine, printProductLotNumber, printProductExpireDate)
                    Case 2 'align right
                        ReceiptPrintUtil.PrintRight(clsUtilData.OPOSReceiptPrinter, tmpPrintLineData.RightText, clsUtilData.OPOSPrinterCodePage, shelfPosition, tmpPrintLineData.IsUnderLine, printProductLotNumber, printProductExpireDate)
                    Case 3 'align center
                        ReceiptPrintUtil.PrintInCenter(clsUtilData.OPOSReceiptPrinter, tmpPrintLineData.CenterText, clsUtilData.OPOSPrinterCodePage, shelfPosition, tmpPrintLineData.IsUnderLine, printProductLotNumber, printProductExpireDate)
                    Case 4 ' 3 column
                        ReceiptPrintUtil.PrintIn3Column(clsUtilData.OPOSReceiptPrinter, clsUtilData.OPOSPrinterCodePage, tmpPrintLineData.LeftText, tmpPrintLineData.CenterText, tmpPrintLineData.RightText, shelfPosition, tmpPrintLineData.IsUnderLine, printProductLotNumber, printProductExpireDate)
                    Case 13  '3 column amount first
                        ReceiptPrintUtil.PrintIn3ColumnAmountFirst(clsUtilData.OPOSReceiptPrinter, clsUtilData.OPOSPrinterCodePage, tmpPrintLineData.LeftText, tmpPrintLineData.CenterText, tmpPrintLineData.RightText, shelfPosition, tmpPrintLineData.IsUnderLine, printProductLotNumber, printProductExpireDate)
                    Case 11 '4 column price first 
                        ReceiptPrintUtil.PrintIn4ColumnAmountFirst(clsUtilData.OPOSReceiptPrinter, clsUtilData.OPOSPrinterCodePage, tmpPrintLineData.NameText, tmpPrintLineData.LeftText, tmpPrintLineData.CenterText, tmpPrintLineData.RightText, shelfPosition, tmpPrintLineData.IsUnderLine, printProductLotNumber, printProductExpireDate)
                    Case 19
                        ReceiptPrintUtil.PrintLeftRightAcrossPage(clsUtilData.OPOSReceiptPrinter, clsUtilData.OPOSPrinterCodePage, tmpPrintLineData.LeftText, tmpPrintLineData.RightText, shelfPosition, tmpPrintLineData.IsUnderLine, printProductLotNumber, printProductExpireDate)
                    Case 5 ' align left-right
                        ReceiptPrintUtil.PrintLeftRight(clsUtilData.OPOSReceiptPrinter, clsUtilData.OPOSPrinterCodePage, tmpPrintLineData.LeftText, tmpPrintLineData.RightText, shelfPosition, tmpPrintLineData.IsUnderLine, printProductLotNumber, printProductExpireDate)
                    Case 6
                        ' Type 6 feeds exactly one line, matching the blank-line advance on the
                        ' Windows path.
                        ReceiptPrintUtil.FeedPrinterPaper(clsUtilData.OPOSReceiptPrinter, 1)
                    Case 7
                        ReceiptPrintUtil.PrintDoubleDotLineAcrossPage(clsUtilData.OPOSReceiptPrinter)
                    Case 8
                        ReceiptPrintUtil.PrintDotLineAcrossPage(clsUtilData.OPOSReceiptPrinter)
                    Case 9
                        ReceiptPrintUtil.PrintAcrossPage(clsUtilData.OPOSReceiptPrinter, tmpPrintLineData.LeftText, clsUtilData.OPOSPrinterCodePage, shelfPosition, tmpPrintLineData.IsUnderLine, printProductLotNumber, printProductExpireDate)
                    Case 10
                        ' The logo is printed from the printer's own bitmap setup, without the
                        ' HeaderLogo_Data entry the Windows path loads.
                        Call ReceiptPrintUtil.PrintBitmapLogo(clsUtilData.OPOSReceiptPrinter)
                    Case 14 'Bar Code
                        ReceiptPrintUtil.PrintInCenter(clsUtilData.OPOSReceiptPrinter, tmpPrintLineData.LeftText, clsUtilData.OPOSPrinterCodePage, shelfPosition, tmpPrintLineData.IsUnderLine, printProductLotNumber, printProductExpireDate)
                    ' Unrecognised line types produce no output on either path.
                    Case Else

                End Select

            Next
            ' The feed and cut are queued inside the transaction, so they print together with the
            ' buffered lines when the transaction closes.
            ReceiptPrintUtil.FeedAndCutPaper(clsUtilData.OPOSReceiptPrinter)
            clsUtilData.OPOSReceiptPrinter.TransactionPrint(POSPrinterConst.PTR_S_RECEIPT, POSPrinterConst.PTR_TP_NORMAL)

            Return True
        Catch ex As Exception
            Try
                ' The transaction is closed in its own Try, so a failure while closing cannot
                ' replace the original exception whose message is shown next.
                clsUtilData.OPOSReceiptPrinter.TransactionPrint(POSPrinterConst.PTR_S_RECEIPT, POSPrinterConst.PTR_TP_NORMAL)
            Catch
            End Try
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a redemption receipt into _printReceiptList. It runs in this order: title lines for
    ''' reprint or void, then logo and header, shop name, transaction details, one line per redeemed
    ''' item, total and remaining points, and finally note, vouchers and footer for non-void types.
    ''' printStaffCode and printStaffName appear only on void receipts, and printDateTime only on
    ''' reprint and void receipts.
    ''' </summary>
    Public Sub PrepareDataForPrintRedeemTransaction(ByVal clsVariable As ClassGlobalVariable, ByVal redeemTrans As RedeemOrderTransaction_Data, ByVal printStaffCode As String, ByVal printStaffName As String, ByVal printType As PrintRedeemReceiptType, ByVal printDateTime As Date)
        _printReceiptList.Clear()

        Dim hasVoucherCoupon As Boolean
        Dim tableReceiptHeader As DataTable
        Dim tableReceiptFooter As DataTable

        Dim numIndex As Integer
        Dim receiptHeaderRowData As DataRow
        Dim tmpComputerProperty As DataTable
        ' Chooses the data row used to fill header and footer placeholders. The cached row is used
        ' when the transaction was made on this computer. Otherwise the originating computer's row
        ' is looked up, falling back to the cached row if none is found.
        If clsUtilData.POSComputerID = redeemTrans.ComputerID Then
            receiptHeaderRowData = clsUtilData.POSComputerProperty
        Else
            tmpComputerProperty = pOSDBSQLFront.POSUtilSQL.GetComputerProperty(clsVariable.POSDBUtil, clsVariable.POSConn, redeemTrans.ComputerID)
            If tmpComputerProperty.Rows.Count = 0 Then
                receiptHeaderRowData = clsUtilData.POSComputerProperty
            Else
                receiptHeaderRowData = tmpComputerProperty.Rows(0)
            End If
        End If
        Dim textForPrint As String

        Select Case printType
            Case PrintRedeemReceiptType.PrintRedeemReceipt
                ' Codes 30 and 31 select which configured header and footer sets are read for this
                ' shop. Print and reprint use the same pair.
                tableReceiptHeader = pOSDBSQLFront.POSUtilSQL.GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 30) 'แลกแต้ม
                tableReceiptFooter = pOSDBSQLFront.POSUtilSQL.GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 31) 'แลกแต้ม

            Case PrintRedeemReceiptType.ReprintRedeemReceipt
                Dim reprintText As String

                ' A reprint starts with a left-aligned line showing the reprint time. This line is
                ' added before the logo, so it prints above everything else.
                reprintText = POSLanguageFunction.GetLanguageText(44, 16, "พิมพ์ซ้ำ") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(printDateTime, clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString)
                _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.HeaderFont, reprintText, "", ""))
                tableReceiptHeader = pOSDBSQLFront.POSUtilSQL.GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 30) 'แลกแต้ม
                tableReceiptFooter = pOSDBSQLFront.POSUtilSQL.GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 31) 'แลกแต้ม

            Case PrintRedeemReceiptType.VoidRedeemReceipt
                Dim textKeyForLanguage As String
                textKeyForLanguage = POSLanguageFunction.GetLanguageText(44, 17, "ยกเลิกการแลกแต้ม")
                ' A void receipt starts with its own title block: a centred title, the void time,
                ' the staff code and name, a details label and a blank line. It gets empty header
                ' and footer tables.
                _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.CenterText, PrintReceiptOrder_Data._PrintFontType.TitleFont, "", textKeyForLanguage, ""))
                _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.TitleFont, POSLanguageFunction.GetLanguageText(44, 18, "เวลาที่ยกเลิก :") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(printDateTime, clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString), "", ""))
                textKeyForLanguage = printStaffCode & " " & printStaffName
                _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.TitleFont, POSLanguageFunction.GetLanguageText(44, 19, "ผู้ยกเลิก :") & " " & textKeyForLanguage, "", ""))
                _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, POSLanguageFunction.GetLanguageText(44, 20, "รายละเอียด :"), "", ""))
                _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.Line, PrintReceiptOrder_Data._PrintFontType.DetailFont, "", "", ""))
                tableReceiptHeader = New DataTable
                tableReceiptFooter = New DataTable
            Case Else
                tableReceiptHeader = New DataTable
                tableReceiptFooter = New DataTable
        End Select

        Select Case printType

            Case PrintRedeemReceiptType.PrintRedeemReceipt, PrintRedeemReceiptType.ReprintRedeemReceipt
                Dim tmpheaderData As HeaderLogo_Data = clsUtilData.GetHeaderLogoDataFromArrayList(1)
                ' A logo line is added only when logo entry 1 has an image. This is the same entry
                ' the Windows renderer loads for line type 10.
                If tmpheaderData.HeaderLogo IsNot Nothing Then
                    _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.ReceiptHeaderLogo, PrintReceiptOrder_Data._PrintFontType.None, "", "", ""))
                End If

                ' If no header lines are configured, a single default centred title from the
                ' language table is used instead. Each configured line becomes one centred header
                ' line; a DBNull value prints as an empty line so the layout keeps its spacing.
                If tableReceiptHeader.Rows.Count <> 0 Then
                    For numIndex = 0 To tableReceiptHeader.Rows.Count - 1
                        If IsDBNull(tableReceiptHeader.Rows(numIndex).Item("TextInLine")) = True Then
                            textForPrint = ""
                        Else
                            textForPrint = clsUtilData.RetrieveReceiptHeaderOrFooterString(clsVariable.POSDBUtil, clsVariable.POSConn, CType(tableReceiptHeader.Rows(numIndex).Item("TextInLine"), String), receiptHeaderRowData)
                        End If
                        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.CenterText, PrintReceiptOrder_Data._PrintFontType.HeaderFont, "", textForPrint, ""))
                    Next
                Else
                    textForPrint = POSLanguageFunction.GetLanguageText(44, 6, "------การแลกแต้มสะสม------")
                    _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.CenterText, PrintReceiptOrder_Data._PrintFontType.HeaderFont, "", textForPrint, ""))
                End If

            Case PrintRedeemReceiptType.VoidRedeemReceipt
                'No Receipt Header For Void


        End Select
        ' The shop name line is skipped when the name is empty.
        If redeemTrans.ShopName <> "" Then
            _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.CenterText, PrintReceiptOrder_Data._PrintFontType.HeaderFont, "", redeemTrans.ShopName, ""))
        End If

        textForPrint = POSLanguageFunction.GetLanguageText(44, 7, "วันที่แลกแต้ม :") & " "
        ' A RedeemDate equal to Nothing, the Date default, leaves only the label and a trailing
        ' space on the date line.
        If redeemTrans.RedeemDate <> Nothing Then
            textForPrint = textForPrint & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(redeemTrans.RedeemDate, clsUtilData.StringFormat_PrintReceiptDate, clsUtilData.CurrentCultureString)
        End If
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))
        textForPrint = POSLanguageFunction.GetLanguageText(44, 8, "รหัสสมาชิก :") & "  " & redeemTrans.MemberCode
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))
        textForPrint = POSLanguageFunction.GetLanguageText(44, 9, "ชื่อสมาชิก :") & "  " & redeemTrans.MemberName
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))
        textForPrint = POSLanguageFunction.GetLanguageText(44, 10, "ชื่อพนักงาน:") & " " & redeemTrans.RedeemStaffName
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))
        textForPrint = POSLanguageFunction.GetLanguageText(44, 11, "Redeem No. :") & " " & redeemTrans.ReceiptNumber
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))

        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.DotLine, PrintReceiptOrder_Data._PrintFontType.ReceiptProductAndPaymentFont, "", "", ""))
        hasVoucherCoupon = False
        Dim reprintAmountPrice As String
        Dim reprintPointPrice As String
        Dim totalRedeemedAmount As Decimal
        Dim totalRedeemedPoint As Decimal
        Dim redeemOrder As RedeemOrderDetail_Data
        ' Program property 21, default 0, picks the item layout. Values 1 and 2 put the quantity
        ' first. Value 3 merges quantity and name into one left string across the page, with
        ' points on the right. Every other value puts the product name first.
        Dim printProductNamePriceFirst As Integer = pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(clsUtilData.POSProgramPropertyList, 21, 0)
        For Each redeemOrder In redeemTrans.RedeemOrderList
            reprintAmountPrice = Format(redeemOrder.Amount, clsUtilData.StringFormat_Amount)
            ' Points for an item line are PointPerUnit times Amount. For example, 2 units at 50
            ' points each give 100, formatted with StringFormat_Amount, the same format used for
            ' the quantity.
            reprintPointPrice = Format(redeemOrder.PointPerUnit * redeemOrder.Amount, clsUtilData.StringFormat_Amount)

            Select Case printProductNamePriceFirst
                Case 1, 2
                    _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.Amount_ProductName, PrintReceiptOrder_Data._PrintFontType.ProductFont, reprintAmountPrice, redeemOrder.ProductName, reprintPointPrice))
                Case 3
                    _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftRightAcrossPage, PrintReceiptOrder_Data._PrintFontType.ProductFont, PrintReceiptOrder_Data.GetStringProductNameAndAmountFor3ColumnAmountFirstFullName(reprintAmountPrice, redeemOrder.ProductName), "", reprintPointPrice))

                Case Else
                    _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.ProductName_Amount, PrintReceiptOrder_Data._PrintFontType.ProductFont, redeemOrder.ProductName, reprintAmountPrice, reprintPointPrice))
            End Select

            totalRedeemedAmount = totalRedeemedAmount + redeemOrder.Amount
            totalRedeemedPoint = totalRedeemedPoint + (redeemOrder.PointPerUnit * redeemOrder.Amount)
            ' One item with IsCreateVoucherCoupon equal to 1 is enough to set the flag. The second
            ' loop below then prints a block for each such item.
            If redeemOrder.IsCreateVoucherCoupon = 1 Then
                hasVoucherCoupon = True
            End If
        Next

        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.DotLine, PrintReceiptOrder_Data._PrintFontType.ReceiptProductAndPaymentFont, "", "", ""))
        ' Only the label of the total line changes for a void. The value printed below it is the
        ' same field either way.
        Select Case printType
            Case PrintRedeemReceiptType.VoidRedeemReceipt
                textForPrint = POSLanguageFunction.GetLanguageText(44, 21, "คืนแต้มสะสมทั้งหมด:") & " "
            Case Else
                textForPrint = POSLanguageFunction.GetLanguageText(44, 12, "ใช้แต้มสะสมทั้งหมด :") & " "
        End Select

        ' The printed total comes from the transaction's TotalRedeemPoint field, and the balance
        ' from AfterRewardPoint. Neither is taken from the running sums in the item loop.
        reprintPointPrice = Format(redeemTrans.TotalRedeemPoint, clsUtilData.StringFormat_Amount)
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.PointText, PrintReceiptOrder_Data._PrintFontType.ProductFont, textForPrint, "", reprintPointPrice))

        textForPrint = POSLanguageFunction.GetLanguageText(44, 13, "แต้มสะสมคงเหลือ :") & " "
        reprintPointPrice = Format(redeemTrans.AfterRewardPoint, clsUtilData.StringFormat_Amount)
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.PointText, PrintReceiptOrder_Data._PrintFontType.ProductFont, textForPrint, "", reprintPointPrice))

        ' Void receipts end at the point balance: they get no note, no voucher block and no
        ' footer.
        If printType <> PrintRedeemReceiptType.VoidRedeemReceipt Then
            If redeemTrans.RedeemNote <> "" Then
                textForPrint = POSLanguageFunction.GetLanguageText(44, 14, "หมายเหตุ :") & " " & redeemTrans.RedeemNote
                _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.NoteText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))
            End If

            If hasVoucherCoupon = True Then
                Dim showBarCodeTiff As Boolean
                Try
                    ' Barcodes are used only when the shop property equals 1. Any exception while
                    ' reading or comparing it is treated as "no barcode", so voucher numbers are
                    ' printed as plain text.
                    If clsUtilData.POSShopProperty("PrintBarCodeForCouponVoucherInReciept") = 1 Then
                        showBarCodeTiff = True
                    Else
                        showBarCodeTiff = False
                    End If
                Catch ex As Exception
                    showBarCodeTiff = False
                End Try

                _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.Line, PrintReceiptOrder_Data._PrintFontType.DetailFont, "", "", ""))
                ' Each voucher-creating item prints its product name, its expiry date if it has
                ' one, and then its voucher number. The number is a barcode line or a plain note
                ' line, depending on the shop property.
                For Each redeemOrder In redeemTrans.RedeemOrderList
                    If redeemOrder.IsCreateVoucherCoupon = 1 Then
                        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.NoteText, PrintReceiptOrder_Data._PrintFontType.ProductFont, redeemOrder.ProductName, "", ""))
                        If redeemOrder.VoucherExpireDate <> Nothing Then
                            _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.NoteText, PrintReceiptOrder_Data._PrintFontType.ProductFont, POSLanguageFunction.GetLanguageText(44, 15, "วันหมดอายุ") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(redeemOrder.VoucherExpireDate, clsUtilData.StringFormat_PrintReceiptDate, clsUtilData.CurrentCultureString), "", ""))
                        End If

                        If showBarCodeTiff = True Then
                            ' The Windows renderer draws BarCodeCenter as a barcode image
                            ' generated from the voucher number in LeftText.
                            _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.BarCodeCenter, PrintReceiptOrder_Data._PrintFontType.HeaderVATHeadOfficeFont, redeemOrder.CreateVoucherNo, "", ""))
                        Else
                            _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.NoteText, PrintReceiptOrder_Data._PrintFontType.HeaderVATHeadOfficeFont, redeemOrder.CreateVoucherNo, "", ""))
                        End If
                    End If
                Next
            End If
            ' Each configured footer line becomes one centred footer-font line, with DBNull
            ' printed as an empty line. This runs only for print and reprint.
            For numIndex = 0 To tableReceiptFooter.Rows.Count - 1
                If IsDBNull(tableReceiptFooter.Rows(numIndex).Item("TextInLine")) = True Then
                    textForPrint = ""
                Else
                    textForPrint = clsUtilData.RetrieveReceiptHeaderOrFooterString(clsVariable.POSDBUtil, clsVariable.POSConn, CType(tableReceiptFooter.Rows(numIndex).Item("TextInLine"), String), receiptHeaderRowData)
                End If
                _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.CenterText, PrintReceiptOrder_Data._PrintFontType.FooterFont, "", textForPrint, ""))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds a prepaid refund receipt from the first row of dtRefundDetail; any further rows are
    ''' ignored. As well as filling the list, it writes empty strings over DBNull values in that
    ''' row, so the caller's DataTable is changed.
    ''' </summary>
    Public Sub PrepareDataForPrintRefundPrepaidDetail(ByVal clsVariable As ClassGlobalVariable, ByVal dtRefundDetail As DataTable, ByVal printStaffCode As String, ByVal printStaffName As String, ByVal printType As PrintRefundReceiptType, ByVal printDateTime As Date)
        _printReceiptList.Clear()
        ' With no rows the list is left empty. A following PrintReceipt would then print a blank
        ' page on Windows, or only the feed and cut on OPOS.
        If dtRefundDetail.Rows.Count = 0 Then
            Exit Sub
        End If


        Dim tableReceiptHeader As DataTable
        Dim tableReceiptFooter As DataTable

        Dim numIndex As Integer
        Dim receiptHeaderRowData As DataRow
        Dim tmpComputerProperty As DataTable
        ' Same choice of placeholder data row as the redeem method, keyed on the row's
        ' RefundComputerID.
        If clsUtilData.POSComputerID = dtRefundDetail.Rows(0).Item("RefundComputerID") Then
            receiptHeaderRowData = clsUtilData.POSComputerProperty
        Else
            tmpComputerProperty = pOSDBSQLFront.POSUtilSQL.GetComputerProperty(clsVariable.POSDBUtil, clsVariable.POSConn, dtRefundDetail.Rows(0).Item("RefundComputerID"))
            If tmpComputerProperty.Rows.Count = 0 Then
                receiptHeaderRowData = clsUtilData.POSComputerProperty
            Else
                receiptHeaderRowData = tmpComputerProperty.Rows(0)
            End If
        End If
        Dim textForPrint As String

        Select Case printType
            Case PrintRefundReceiptType.PrintRefundReceipt
                ' Codes 38 and 39 select this shop's configured header and footer sets for
                ' refunds. Print and reprint read the same pair.
                tableReceiptHeader = pOSDBSQLFront.POSUtilSQL.GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 38) 'คืนเงินจากการเติมเงิน
                tableReceiptFooter = pOSDBSQLFront.POSUtilSQL.GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 39) 'คืนเงินจากการเติมเงิน

            Case PrintRefundReceiptType.ReprintRefundReceipt
                Dim reprintText As String
                ' A reprint gets a left-aligned line with the reprint time, placed above the logo
                ' and header.
                reprintText = POSLanguageFunction.GetLanguageText(77, 26, "พิมพ์ซ้ำ") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(printDateTime, clsUtilData.StringFormat_PrintReceiptDateTime, clsUtilData.CurrentCultureString)
                _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.HeaderFont, reprintText, "", ""))
                tableReceiptHeader = pOSDBSQLFront.POSUtilSQL.GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 38) 'คืนเงินจากการเติมเงิน
                tableReceiptFooter = pOSDBSQLFront.POSUtilSQL.GetReceiptHeaderOrFooter(clsVariable.POSDBUtil, clsVariable.POSConn, clsUtilData.POSShopID, 39) 'คืนเงินจากการเติมเงิน

            Case Else
                tableReceiptHeader = New DataTable
                tableReceiptFooter = New DataTable
        End Select

        Select Case printType

            Case PrintRefundReceiptType.PrintRefundReceipt, PrintRefundReceiptType.ReprintRefundReceipt
                Dim tmpheaderData As HeaderLogo_Data = clsUtilData.GetHeaderLogoDataFromArrayList(1)
                ' The logo line depends on logo entry 1 having an image, as in the redeem method.
                If tmpheaderData.HeaderLogo IsNot Nothing Then
                    _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.ReceiptHeaderLogo, PrintReceiptOrder_Data._PrintFontType.None, "", "", ""))
                End If

                ' If no header lines are configured, one default centred title replaces them.
                ' Configured lines with DBNull print as empty lines.
                If tableReceiptHeader.Rows.Count <> 0 Then
                    For numIndex = 0 To tableReceiptHeader.Rows.Count - 1
                        If IsDBNull(tableReceiptHeader.Rows(numIndex).Item("TextInLine")) = True Then
                            textForPrint = ""
                        Else
                            textForPrint = clsUtilData.RetrieveReceiptHeaderOrFooterString(clsVariable.POSDBUtil, clsVariable.POSConn, CType(tableReceiptHeader.Rows(numIndex).Item("TextInLine"), String), receiptHeaderRowData)
                        End If
                        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.CenterText, PrintReceiptOrder_Data._PrintFontType.HeaderFont, "", textForPrint, ""))
                    Next
                Else
                    textForPrint = POSLanguageFunction.GetLanguageText(77, 27, "------การคืนเงินจากการเติมเงิน Prepaid------")
                    _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.CenterText, PrintReceiptOrder_Data._PrintFontType.HeaderFont, "", textForPrint, ""))
                End If

            Case Else

        End Select
        'showproduct level name
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.CenterText, PrintReceiptOrder_Data._PrintFontType.HeaderFont, "", CType(dtRefundDetail.Rows(0).Item("ProductLevelName"), String), ""))

        ' The refund date comes from the row's RefundDate column, cast to Date, and uses the
        ' date-only receipt format.
        textForPrint = POSLanguageFunction.GetLanguageText(77, 28, "วันที่คืนเงิน :") & " " & pRoMiSeUtil.pRoMiSeUtil.FormatDateTimeForDisplay(CType(dtRefundDetail.Rows(0).Item("RefundDate"), Date), clsUtilData.StringFormat_PrintReceiptDate, clsUtilData.CurrentCultureString)
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))

        textForPrint = POSLanguageFunction.GetLanguageText(77, 29, "Prepaid No. :") & " " & dtRefundDetail.Rows(0).Item("CardNo")
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))

        ' Member code and name lines are printed only when MemberID is nonzero. Their DBNull
        ' columns are first replaced with empty strings so the concatenations below do not meet
        ' DBNull.
        If dtRefundDetail.Rows(0).Item("MemberID") <> 0 Then
            If IsDBNull(dtRefundDetail.Rows(0).Item("MemberCode")) = True Then
                dtRefundDetail.Rows(0).Item("MemberCode") = ""
            End If
            If IsDBNull(dtRefundDetail.Rows(0).Item("MemberFirstName")) = True Then
                dtRefundDetail.Rows(0).Item("MemberFirstName") = ""
            End If
            If IsDBNull(dtRefundDetail.Rows(0).Item("MemberLastName")) = True Then
                dtRefundDetail.Rows(0).Item("MemberLastName") = ""
            End If
            textForPrint = POSLanguageFunction.GetLanguageText(44, 8, "รหัสสมาชิก :") & "  " & dtRefundDetail.Rows(0).Item("MemberCode")
            _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))
            textForPrint = POSLanguageFunction.GetLanguageText(44, 9, "ชื่อสมาชิก :") & "  " & dtRefundDetail.Rows(0).Item("MemberFirstName") & "  " & dtRefundDetail.Rows(0).Item("MemberLastName")
            _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))
        End If

        If IsDBNull(dtRefundDetail.Rows(0).Item("StaffCode")) = True Then
            dtRefundDetail.Rows(0).Item("StaffCode") = ""
        End If
        If IsDBNull(dtRefundDetail.Rows(0).Item("StaffFirstName")) = True Then
            dtRefundDetail.Rows(0).Item("StaffFirstName") = ""
        End If
        If IsDBNull(dtRefundDetail.Rows(0).Item("StaffLastName")) = True Then
            dtRefundDetail.Rows(0).Item("StaffLastName") = ""
        End If
        ' The staff line shows code and first name, with DBNull replaced by empty strings
        ' beforehand.
        textForPrint = dtRefundDetail.Rows(0).Item("StaffCode") & "  " & dtRefundDetail.Rows(0).Item("StaffFirstName")
        textForPrint = POSLanguageFunction.GetLanguageText(44, 10, "ชื่อพนักงาน:") & " " & textForPrint
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))

        If IsDBNull(dtRefundDetail.Rows(0).Item("RefundReceiptHeader")) = True Then
            dtRefundDetail.Rows(0).Item("RefundReceiptHeader") = ""
        End If
        ' The refund number text is built by GetReceiptHeader from the header prefix plus the
        ' receipt year, month and ID columns. The same is done below for the original sale's
        ' receipt number from the Trans columns.
        textForPrint = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(dtRefundDetail.Rows(0).Item("RefundReceiptHeader"), dtRefundDetail.Rows(0).Item("ReceiptYear"), dtRefundDetail.Rows(0).Item("ReceiptMonth"), dtRefundDetail.Rows(0).Item("ReceiptID"))
        textForPrint = POSLanguageFunction.GetLanguageText(77, 30, "Refund No. :") & " " & textForPrint
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))

        If IsDBNull(dtRefundDetail.Rows(0).Item("TransReceiptHeader")) = True Then
            dtRefundDetail.Rows(0).Item("TransReceiptHeader") = ""
        End If
        textForPrint = pRoMiSeUtil.pRoMiSeUtil.GetReceiptHeader(dtRefundDetail.Rows(0).Item("TransReceiptHeader"), dtRefundDetail.Rows(0).Item("TransReceiptYear"), dtRefundDetail.Rows(0).Item("TransReceiptMonth"), dtRefundDetail.Rows(0).Item("TransReceiptID"))
        textForPrint = POSLanguageFunction.GetLanguageText(77, 31, "คืนเงินจากใบเสร็จ :") & " " & textForPrint
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.LeftText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))

        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.DotLine, PrintReceiptOrder_Data._PrintFontType.ReceiptProductAndPaymentFont, "", "", ""))
        Dim reprintAmountPrice As String

        textForPrint = POSLanguageFunction.GetLanguageText(77, 32, "จำนวนเงินที่คืน : ")
        ' Money values use StringFormat_Price, whereas the redeem receipt formats point values
        ' with StringFormat_Amount.
        reprintAmountPrice = Format(dtRefundDetail.Rows(0).Item("RefundAmount"), clsUtilData.StringFormat_Price)
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.PointText, PrintReceiptOrder_Data._PrintFontType.ProductFont, textForPrint, "", reprintAmountPrice))

        textForPrint = POSLanguageFunction.GetLanguageText(77, 33, "จำนวนเงินคงเหลือ :")
        reprintAmountPrice = Format(dtRefundDetail.Rows(0).Item("AfterRefundAmount"), clsUtilData.StringFormat_Price)
        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.PointText, PrintReceiptOrder_Data._PrintFontType.ProductFont, textForPrint, "", reprintAmountPrice))

        ' Both defined refund types print the note, and only when it is non-empty after the DBNull
        ' replacement.
        Select Case printType

            Case PrintRefundReceiptType.PrintRefundReceipt, PrintRefundReceiptType.ReprintRefundReceipt
                If IsDBNull(dtRefundDetail.Rows(0).Item("RefundNote")) = True Then
                    dtRefundDetail.Rows(0).Item("RefundNote") = ""
                End If
                If dtRefundDetail.Rows(0).Item("RefundNote") <> "" Then
                    textForPrint = POSLanguageFunction.GetLanguageText(77, 34, "หมายเหตุ :") & " " & dtRefundDetail.Rows(0).Item("RefundNote")
                    _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.NoteText, PrintReceiptOrder_Data._PrintFontType.DetailFont, textForPrint, "", ""))
                End If

        End Select

        _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.DotLine, PrintReceiptOrder_Data._PrintFontType.ProductFont, "", "", ""))


        ' The footer loop prints nothing for a Case Else type, because its table was created
        ' empty. Otherwise each configured line becomes one centred footer line, with DBNull
        ' printed as an empty line.
        For numIndex = 0 To tableReceiptFooter.Rows.Count - 1
            If IsDBNull(tableReceiptFooter.Rows(numIndex).Item("TextInLine")) = True Then
                textForPrint = ""
            Else
                textForPrint = clsUtilData.RetrieveReceiptHeaderOrFooterString(clsVariable.POSDBUtil, clsVariable.POSConn, CType(tableReceiptFooter.Rows(numIndex).Item("TextInLine"), String), receiptHeaderRowData)
            End If
            _printReceiptList.Add(PrintReceiptOrder_Data.NewReceiptData(PrintReceiptOrder_Data._PrintLineType.CenterText, PrintReceiptOrder_Data._PrintFontType.FooterFont, "", textForPrint, ""))
        Next

    End Sub


End Class
