' Stands in for the POS maker's FrontUtil library (the front program's shared settings and helpers), which
' can't be had. clsUtilData holds the current shop, computer, staff and program settings as writable Shared
' fields with plain defaults; the Set* loaders fill them from the database (Property, ProgramProperty,
' ComputerName, ProductLevel + ShopProperty, Staffs) and keep the connection for GetLanguageText.
Imports System.Collections
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports POSMySQL.POSControl

Namespace FrontUtil

    Public Class StaffData
        Public iStaffID As Integer
        Public szStaffCode As String = ""
        Public szStaffFirstName As String = ""
        Public szStaffLastName As String = ""
    End Class

    Public Class ReceiptPrinterSetting
        Public PrinterName As String = ""
        Public MarginLeft As Integer
        Public PaperWidth As Integer = 80
    End Class

    Public Class PrepaidConfig
        Public HasPrepaidCardTopupDetailTable As Boolean = True
        Public RefundFromTopupReceiptFeature As Boolean
        Public SelectTopupReceiptWhenPayment As Boolean
    End Class

    Public NotInheritable Class clsUtilData

        Public Enum PointType As Integer
            Sale = 1
            VoidSale = 2
            Redeem = 3
            VoidRedeem = 4
            Clear = 98
            Transfer = 99
        End Enum

        Public Enum CurrentLangIDFor As Integer
            ProductMasterLanguage = 1
        End Enum

        ''' <summary>Connection the loaders were last given; GetLanguageText reads through it.</summary>
        Public Shared UtilConn As MySqlConnection

        Public Shared POSShopID As Integer
        Public Shared POSComputerID As Integer
        Public Shared POSCurrentDate As Date = Date.Today
        Public Shared POSCurrentSessionID As Integer
        Public Shared POSInvID As Integer
        Public Shared POSDisplayYear As Integer
        Public Shared POSBrandID As Integer
        Public Shared POSShopVAT As Decimal = 7D
        Public Shared POSServiceCharge As Decimal
        Public Shared POSServiceChargeType As POSTypeClass.ServiceChargeType = POSTypeClass.ServiceChargeType.Percent
        Public Shared POSVATRoundType As Integer
        Public Shared POSNoDigitForRoundingDecimal As Integer = 2
        Public Shared POSNoDecimalDigitForCalculateVAT As Integer = 2
        Public Shared POSResetReceiptType As Integer

        Public Shared POSShopProperty As DataRow = DefaultShopRow()
        Public Shared POSMainProperty As DataRow = DefaultMainRow()
        Public Shared POSComputerProperty As DataRow = DefaultComputerRow()
        Public Shared POSStaffData As New StaffData
        Public Shared POSProgramPropertyList As Object = EmptyProgramPropertyList()

        Public Shared POSThirdPartyRewardSystem As Integer
        Public Shared POSHasOfflineMemberForReward As Boolean
        Public Shared POSCRMFeature As Boolean
        Public Shared POSDiscountFromRedeemPoint As Boolean = True
        Public Shared POSPrepaidFeatureType As Integer = 1
        Public Shared POSHasPrepaidCardFeature As Boolean = True
        Public Shared POSPrepaidConfig As New PrepaidConfig
        Public Shared POSMemberPromotionPackageFeature As Integer
        Public Shared POSLockInputMember As Integer
        Public Shared POSMagneticReaderProperty As Object
        Public Shared POSLink2OtherSystem As New POSLinkToOtherSystem.clsLinkToOtherSystem

        Public Shared POSPrintReceiptFromOPOS As Boolean = True
        Public Shared POSReceiptPrinter As New ReceiptPrinterSetting
        Public Shared POSReceiptOtherLineHeaderFont As Font = New Font("Tahoma", 9)
        Public Shared POSReceiptProductAndPaymentFont As Font = New Font("Tahoma", 9)
        Public Shared POSReceiptNextNoLine As Integer
        Public Shared OPOSReceiptPrinter As New POSOPOSPrintUtil.OPOSPrinter
        Public Shared OPOSPrinterCodePage As Integer

        Public Shared StringFormat_Amount As String = "#,##0.00"
        Public Shared StringFormat_Price As String = "#,##0.00"
        ''' <summary>ISO order, so CDate reads it back in any culture.</summary>
        Public Shared StringFormat_Date As String = "yyyy-MM-dd"
        Public Shared StringFormat_PrintReceiptDate As String = "dd/MM/yyyy"
        Public Shared StringFormat_PrintReceiptDateTime As String = "dd/MM/yyyy HH:mm"
        Public Shared CurrentCultureString As String = "en-US"

        ''' <summary>Receipt logos (HeaderLogo_Data) by index, as the host loads them.</summary>
        Public Shared HeaderLogoList As New ArrayList
        Public Shared LogFile As String = Path.Combine(Path.GetTempPath(), "POSRedeemPoint.log")

        ''' <summary>Appends a time-stamped entry to LogFile; never throws.</summary>
        Public Shared Sub WriteDataToLogFile(ByVal header As String, ByVal detail As String)
            Try
                File.AppendAllText(LogFile, Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & header & " : " & detail & Environment.NewLine)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>Loads the Property row (POSMainProperty, POSBrandID) and the ProgramProperty list.</summary>
        Public Shared Sub SetPOSMainProperty(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection)
            UtilConn = conn
            Dim dt As DataTable = dbUtil.List("SELECT * FROM Property ORDER BY PropertyID LIMIT 1", conn)
            POSMainProperty = WithDefaults(If(dt.Rows.Count > 0, dt.Rows(0), Nothing), DefaultMainRow())
            POSBrandID = CInt(POSMainProperty("BrandID"))
            POSProgramPropertyList = dbUtil.List("SELECT PropertyID, PropertyValue, PropertyTextValue FROM ProgramProperty ORDER BY PropertyID", conn)
        End Sub

        ''' <summary>Loads the computer's ComputerName row (POSComputerProperty) and its receipt printer settings.</summary>
        Public Shared Sub SetPOSComputerPropertyAndPaymentAvailable(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal computerID As Integer, ByVal staffID As Integer)
            UtilConn = conn
            POSComputerID = computerID
            Dim dt As DataTable = POSDBSQLFront.POSUtilSQL.GetComputerProperty(dbUtil, conn, computerID)
            Dim row As DataRow = WithDefaults(If(dt.Rows.Count > 0, dt.Rows(0), Nothing), DefaultComputerRow())
            row("ComputerID") = computerID
            POSComputerProperty = row
            POSPrintReceiptFromOPOS = CInt(row("PrintReceiptFromOPOS")) <> 0
            POSReceiptPrinter = New ReceiptPrinterSetting With {.PrinterName = CStr(row("ReceiptPrinterName")),
                .MarginLeft = CInt(row("ReceiptMarginLeft")), .PaperWidth = CInt(row("ReceiptPaperWidth"))}
            POSReceiptNextNoLine = CInt(row("ReceiptNextNoLine"))
            OPOSPrinterCodePage = CInt(row("OPOSPrinterCodePage"))
        End Sub

        ''' <summary>Loads the shop: ProductLevel joined with ShopProperty (POSShopProperty) and the settings and flags kept there.</summary>
        Public Shared Sub SetShopPropertyAndOperateTimeVAT(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer, ByVal computerID As Integer)
            UtilConn = conn
            POSShopID = shopID
            POSInvID = shopID
            Dim dt As DataTable = POSDBSQLFront.ParamSQL.List(conn, Nothing, "SELECT pl.*, sp.* FROM ProductLevel pl LEFT JOIN ShopProperty sp ON sp.ShopID = pl.ProductLevelID " &
                "WHERE pl.ProductLevelID = @p0", shopID)
            Dim row As DataRow = WithDefaults(If(dt.Rows.Count > 0, dt.Rows(0), Nothing), DefaultShopRow())
            row("ProductLevelID") = shopID
            POSShopProperty = row
            POSShopVAT = CDec(row("ShopVAT"))
            POSServiceCharge = CDec(row("ServiceChargePercent"))
            POSServiceChargeType = CType(CInt(row("ServiceChargeType")), POSTypeClass.ServiceChargeType)
            POSVATRoundType = CInt(row("VATRoundType"))
            POSNoDigitForRoundingDecimal = CInt(row("NoDigitForRoundingDecimal"))
            POSNoDecimalDigitForCalculateVAT = CInt(row("NoDecimalDigitForCalculateVAT"))
            POSResetReceiptType = CInt(row("ResetReceiptType"))
            POSDisplayYear = CInt(row("DisplayYear"))
            POSDiscountFromRedeemPoint = CInt(row("DiscountFromRedeemPoint")) <> 0
            POSHasPrepaidCardFeature = CInt(row("HasPrepaidCardFeature")) <> 0
            POSPrepaidFeatureType = CInt(row("PrepaidFeatureType"))
            POSPrepaidConfig = New PrepaidConfig With {.HasPrepaidCardTopupDetailTable = CInt(row("HasPrepaidCardTopupDetailTable")) <> 0,
                .RefundFromTopupReceiptFeature = CInt(row("RefundFromTopupReceiptFeature")) <> 0,
                .SelectTopupReceiptWhenPayment = CInt(row("SelectTopupReceiptWhenPayment")) <> 0}
            POSThirdPartyRewardSystem = CInt(row("ThirdPartyRewardSystem"))
            POSHasOfflineMemberForReward = CInt(row("HasOfflineMemberForReward")) <> 0
            POSCRMFeature = CInt(row("CRMFeature")) <> 0
            POSMemberPromotionPackageFeature = CInt(row("MemberPromotionPackageFeature"))
            POSLockInputMember = CInt(row("LockInputMember"))
            POSLink2OtherSystem.HasiNetLogaFeature = CInt(row("HasiNetLogaFeature")) <> 0
            POSLink2OtherSystem.HasValueDesignCashCardFeature = CInt(row("HasValueDesignCashCardFeature")) <> 0
        End Sub

        ''' <summary>Loads the staff member (POSStaffData); an unknown ID keeps the ID with empty names.</summary>
        Public Shared Sub SetStaffDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal staffID As Integer)
            UtilConn = conn
            Dim staff As New StaffData With {.iStaffID = staffID}
            Dim dt As DataTable = POSDBSQLFront.POSMemberStaff.GetStaffDetail(dbUtil, conn, staffID)
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                staff.szStaffCode = TextOf(row("StaffCode"))
                staff.szStaffFirstName = TextOf(row("StaffFirstName"))
                staff.szStaffLastName = TextOf(row("StaffLastName"))
            End If
            POSStaffData = staff
        End Sub

        ''' <summary>The logo at index of HeaderLogoList, or an empty one (HeaderLogo Nothing).</summary>
        Public Shared Function GetHeaderLogoDataFromArrayList(ByVal index As Integer) As POSTypeClass.HeaderLogo_Data
            If index >= 0 AndAlso index < HeaderLogoList.Count Then
                Dim logo As POSTypeClass.HeaderLogo_Data = TryCast(HeaderLogoList(index), POSTypeClass.HeaderLogo_Data)
                If logo IsNot Nothing Then Return logo
            End If
            Return New POSTypeClass.HeaderLogo_Data
        End Function

        ''' <summary>Replaces each [ColumnName] in a header/footer line by that column of row; unknown tokens stay.</summary>
        Public Shared Function RetrieveReceiptHeaderOrFooterString(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal template As String, ByVal row As DataRow) As String
            If template Is Nothing Then Return ""
            If row Is Nothing Then Return template
            Return Regex.Replace(template, "\[([^\[\]]+)\]",
                Function(m As Match) If(row.Table.Columns.Contains(m.Groups(1).Value), TextOf(row(m.Groups(1).Value)), m.Value))
        End Function

        ''' <summary>Product names exist in one language (Products.ProductName); only empty names are made "".</summary>
        Public Shared Sub SetProductNameBaseOnCurrentLanguageID(ByVal langFor As CurrentLangIDFor, ByVal dt As DataTable)
            If dt Is Nothing OrElse Not dt.Columns.Contains("ProductName") Then Exit Sub
            For Each row As DataRow In dt.Rows
                If IsDBNull(row("ProductName")) Then row("ProductName") = ""
            Next
        End Sub

        Public Shared Function GetCurrentLangIDForProductName() As Integer
            Return CurrentLangIDFor.ProductMasterLanguage
        End Function

        ''' <summary>Puts thousands separators in the whole part as the amount is typed; formatted text is left as it is.</summary>
        Public Shared Sub FormatTextBoxForInsertAmount(ByVal box As TextBox)
            Dim text As String = box.Text.Trim()
            Dim dot As Integer = text.IndexOf("."c)
            Dim wholePart As String = If(dot >= 0, text.Substring(0, dot), text).Replace(",", "")
            Dim value As Decimal
            If Not Decimal.TryParse(wholePart, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, value) Then Exit Sub
            Dim formatted As String = value.ToString("#,##0", CultureInfo.InvariantCulture) & If(dot >= 0, text.Substring(dot), "")
            If formatted <> box.Text Then
                box.Text = formatted
                box.SelectionStart = formatted.Length
            End If
        End Sub

        ''' <summary>Items: [0] the date shown ("-" = none), [1] pick a date, [2] no expiry date.</summary>
        Public Shared Sub SetTextInChangeDateComboBox(ByVal cbo As ComboBox)
            cbo.Items.Clear()
            cbo.Items.Add("-")
            cbo.Items.Add("Select date")
            cbo.Items.Add("No expiry date")
        End Sub

        Private Shared Function TextOf(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return CStr(value)
        End Function

        ''' <summary>row (a new one when Nothing) with every column of defaults present and no DBNull where defaults has a value.</summary>
        Private Shared Function WithDefaults(ByVal row As DataRow, ByVal defaults As DataRow) As DataRow
            If row Is Nothing Then Return defaults
            For Each col As DataColumn In defaults.Table.Columns
                If Not row.Table.Columns.Contains(col.ColumnName) Then row.Table.Columns.Add(col.ColumnName, col.DataType)
                If IsDBNull(row(col.ColumnName)) Then row(col.ColumnName) = defaults(col.ColumnName)
            Next
            Return row
        End Function

        ''' <summary>One-row table holding name/value pairs.</summary>
        Private Shared Function SettingRow(ByVal ParamArray nameValues() As Object) As DataRow
            Dim dt As New DataTable
            For i As Integer = 0 To nameValues.Length - 1 Step 2
                dt.Columns.Add(CStr(nameValues(i)), nameValues(i + 1).GetType())
            Next
            Dim row As DataRow = dt.NewRow()
            For i As Integer = 0 To nameValues.Length - 1 Step 2
                row(CStr(nameValues(i))) = nameValues(i + 1)
            Next
            dt.Rows.Add(row)
            Return row
        End Function

        ''' <summary>Shop settings as the ShopProperty table defaults them.</summary>
        Private Shared Function DefaultShopRow() As DataRow
            Return SettingRow("ProductLevelID", 0, "ProductLevelCode", "", "ProductLevelName", "",
                "HasRedeemFeature", 1, "SearchMemberOnline", 0, "IsServiceChargeIncludeVAT", 0, "PrintBarCodeForCouponVoucherInReciept", 0,
                "RequiredNoteForVoidTransaction", 0, "IsStockAtRealTime", 0, "VoidBillProduceProductOption", 0,
                "ReprintSearchTimeCondition", 0, "VoidSearchTimeCondition", 0, "ShopVAT", 7D, "ServiceChargePercent", 0D,
                "ServiceChargeType", 1, "VATRoundType", 0, "NoDigitForRoundingDecimal", 2, "NoDecimalDigitForCalculateVAT", 2,
                "ResetReceiptType", 0, "DisplayYear", 0, "DiscountFromRedeemPoint", 1, "HasPrepaidCardFeature", 1, "PrepaidFeatureType", 1,
                "HasPrepaidCardTopupDetailTable", 1, "RefundFromTopupReceiptFeature", 0, "SelectTopupReceiptWhenPayment", 0,
                "ThirdPartyRewardSystem", 0, "HasOfflineMemberForReward", 0, "CRMFeature", 0, "MemberPromotionPackageFeature", 0,
                "LockInputMember", 0, "HasiNetLogaFeature", 0, "HasValueDesignCashCardFeature", 0)
        End Function

        Private Shared Function DefaultMainRow() As DataRow
            Return SettingRow("PropertyID", 1, "FrontSystemType", 0, "BrandID", 0, "HeadOrBranch", 0, "AutoCloseTransactionAfterPaid", 0)
        End Function

        Private Shared Function DefaultComputerRow() As DataRow
            Return SettingRow("ComputerID", 0, "ComputerName", "", "ShopID", 0, "PrintVoidBillOption", 0, "PrintReceiptFromOPOS", 1,
                "ReceiptPrinterName", "", "ReceiptMarginLeft", 0, "ReceiptPaperWidth", 80, "ReceiptNextNoLine", 0, "OPOSPrinterCodePage", 0)
        End Function

        Private Shared Function EmptyProgramPropertyList() As DataTable
            Dim dt As New DataTable
            dt.Columns.Add("PropertyID", GetType(Integer))
            dt.Columns.Add("PropertyValue", GetType(Integer))
            dt.Columns.Add("PropertyTextValue", GetType(String))
            Return dt
        End Function
    End Class

    Public NotInheritable Class POSLanguageFunction
        ''' <summary>LanguageText (LangID 1) of group/id through the loaders' connection; defaultText when absent or unreadable.</summary>
        Public Shared Function GetLanguageText(ByVal group As Integer, ByVal id As Integer, ByVal defaultText As String) As String
            Dim conn As MySqlConnection = clsUtilData.UtilConn
            If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Return defaultText
            Try
                Dim dt As DataTable = POSDBSQLFront.ParamSQL.List(conn, Nothing, "SELECT TextValue FROM LanguageText WHERE LangID = 1 AND TextGroup = @p0 AND TextID = @p1", group, id)
                If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return defaultText
                Return CStr(dt.Rows(0)(0))
            Catch ex As Exception
                Return defaultText
            End Try
        End Function
    End Class

End Namespace
