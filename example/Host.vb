Imports FrontUtil
Imports POSMySQL.POSControl

''' <summary>
''' The host's part: reads the connection settings, opens the database, loads the shop, computer
''' and staff settings, and calls the module. No argument opens the redeem dialog; "prepaid"
''' opens the prepaid back office.
''' </summary>
Module Host
    Sub Main(ByVal args As String())
        Dim cfg As Specialized.NameValueCollection = ConfigurationManager.AppSettings
        Dim connString As String = "server=" & cfg("Server") & ";port=" & cfg("Port") & ";database=" & cfg("Database") & _
            ";user=" & cfg("User") & ";password=" & cfg("Password") & ";SslMode=None;TreatTinyAsBoolean=false;ConvertZeroDateTime=true;CharSet=utf8mb4"
        Dim shopID As Integer = CInt(cfg("ShopID"))
        Dim computerID As Integer = CInt(cfg("ComputerID"))
        Dim staffID As Integer = CInt(cfg("StaffID"))

        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        System.Windows.Forms.Application.EnableVisualStyles()
        Using conn As New MySqlConnection(connString)
            conn.Open()
            Dim dbUtil As New CDBUtil
            clsUtilData.POSCurrentDate = Date.Today
            clsUtilData.SetPOSMainProperty(dbUtil, conn)
            clsUtilData.SetPOSComputerPropertyAndPaymentAvailable(dbUtil, conn, computerID, staffID)
            clsUtilData.SetShopPropertyAndOperateTimeVAT(dbUtil, conn, shopID, computerID)
            clsUtilData.SetStaffDetail(dbUtil, conn, staffID)

            If args.Length > 0 AndAlso args(0).ToLower() = "prepaid" Then
                POSRedeemPoint.POSRewardAndRedeemPoint.Prepaid_ManagePrepaidInfo(dbUtil, conn)
            Else
                POSRedeemPoint.POSRewardAndRedeemPoint.RedeemPoint(dbUtil, conn, 0)
            End If
        End Using
    End Sub
End Module
