' Sends changed member promotion package data from the branch to HQ through a web service, but
' only when the feature mode equals 2. The dataset comes from PromotionPackageSQL for the given
' package IDs. On failure the code logs the IDs, calls SendDataToWebServiceViaPort with the
' promotion-package type code, and returns False. resultText is empty on every True return and
' carries a prefixed error on False.
Imports POSMySQL.POSControl
Imports MySql.Data.MySqlClient
Imports FrontUtil
Imports System.Data

Friend Module PromotionPackageModule
    Friend Function SendMemberPromotionPackageDataSetToHQViaClsWebService(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal packageID() As String, ByRef resultText As String) As Boolean
        ' Any mode other than 2 returns True before anything is read or sent.
        If clsUtilData.POSMemberPromotionPackageFeature <> 2 Then
            resultText = ""
            Return True 'Do Not Call Web service, No Change Member Promotion Package on Branch Mode
        End If
        Dim packageResultText As String = ""

        Dim transDS As DataSet = PromotionPackageSQL.GetMemberPromotionPackageDataSetForSendDataToHQ(dbUtil, conn, packageID)

        ' A dataset with no tables is treated as nothing to send, not as an error.
        If transDS.Tables.Count = 0 Then
            resultText = ""
            Return True 'No Change Member Promotion Package on branch
        End If

        If ClspRoMiSeForWeb.CallWebservice.SetRewardPointOrPrepaidCardHistoryDataSetToHQ(conn, transDS, resultText) = False Then
            Dim packageText As String = ""
            ' For packageID {"A","B"} this builds " : PackageID = 'A',  : PackageID = 'B', " for
            ' the log line.
            For d As Integer = 0 To packageID.Length - 1
                packageText &= " : PackageID = '" & packageID(d) & "', "
            Next

            packageText = "SendPromotionPackageDataSetToHQViaClsWebService Failed " & packageText
            clsUtilData.WriteDataToLogFile(packageText, resultText)

            SendDataToWebServiceViaPort(SENDDATATYPETOWEBSERVICE_MEMBERPROMOTIONPACKAGE)

            resultText = "SendMemberPromotionPackageDataSetToHQViaClsWebService Failed : " & resultText
            Return False
        Else
            resultText = ""
            Return True
        End If
    End Function

End Module
