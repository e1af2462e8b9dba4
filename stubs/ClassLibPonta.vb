' Stands in for the Ponta point server client library, which can't be had. A plain stand-in on this
' machine: it keeps the redemptions it is sent in memory (Redemptions), answers each with a new reference
' number and voids by that reference. Setting FailWithErrorCode makes every call fail with that code.
Namespace ClassLibPonta

    Public NotInheritable Class ClassLibPonta
        Public Shared ReadOnly Redemptions As New List(Of PontaRedemption)
        Public Shared FailWithErrorCode As String = ""
        Private Shared lastRefNo As Integer

        ''' <summary>
        ''' Unlike the real client, which sends these calls to the Ponta point server, this stub
        ''' contacts no server. It keeps each redemption in Redemptions and numbers references per
        ''' process: P00000001, then P00000002. A void then finds only an unvoided entry, so a
        ''' second void of the same reference gives E02.
        ''' </summary>
        Public Shared Function Ponta_RedemptionTransaction(ByVal shopID As Integer, ByVal cardNo As String, ByVal receiptNo As String, ByVal payPrice As String,
                ByVal redeemPoint As String, ByVal itemCount As String, ByVal totalAmount As String, ByVal totalPoint As String,
                ByVal result As OutPonta_Redemption) As Boolean
            result.ErrorCode = ""
            result.ErrorMsg = ""
            If FailWithErrorCode <> "" Then Return Refuse(result, FailWithErrorCode, "Ponta server refused the redemption")
            If String.IsNullOrEmpty(cardNo) Then Return Refuse(result, "E01", "No Ponta card number")
            lastRefNo += 1
            Dim item As New PontaRedemption
            item.LastTxnRefNo = "P" & lastRefNo.ToString("00000000")
            item.ShopID = shopID
            item.CardNo = cardNo
            item.ReceiptNo = receiptNo
            item.PayPrice = payPrice
            item.RedeemPoint = redeemPoint
            item.ItemCount = itemCount
            item.TotalAmount = totalAmount
            item.TotalPoint = totalPoint
            Redemptions.Add(item)
            result.LastTxnRefNo = item.LastTxnRefNo
            Return True
        End Function

        Public Shared Function Ponta_VoidRedemption(ByVal shopID As Integer, ByVal cardNo As String, ByVal receiptNo As String, ByVal lastTxnRefNo As String,
                                                    ByVal result As OutPonta_VoidRedemption) As Boolean
            result.ErrorCode = ""
            result.ErrorMsg = ""
            If FailWithErrorCode <> "" Then
                result.ErrorCode = FailWithErrorCode
                result.ErrorMsg = "Ponta server refused the void"
                Return False
            End If
            Dim item As PontaRedemption = Redemptions.Find(Function(r) r.LastTxnRefNo = lastTxnRefNo AndAlso Not r.Voided)
            If item Is Nothing OrElse String.IsNullOrEmpty(lastTxnRefNo) Then
                result.ErrorCode = "E02"
                result.ErrorMsg = "Unknown Ponta reference: " & lastTxnRefNo
                Return False
            End If
            item.Voided = True
            Return True
        End Function

        Private Shared Function Refuse(ByVal result As OutPonta_Redemption, ByVal code As String, ByVal message As String) As Boolean
            result.ErrorCode = code
            result.ErrorMsg = message
            Return False
        End Function
    End Class

    Public Class PontaRedemption
        Public LastTxnRefNo As String = ""
        Public ShopID As Integer
        Public CardNo As String = ""
        Public ReceiptNo As String = ""
        Public PayPrice As String = ""
        Public RedeemPoint As String = ""
        Public ItemCount As String = ""
        Public TotalAmount As String = ""
        Public TotalPoint As String = ""
        Public Voided As Boolean
    End Class

    Public Class OutPonta_Redemption
        Public LastTxnRefNo As String = ""
        Public ErrorCode As String = ""
        Public ErrorMsg As String = ""
    End Class

    Public Class OutPonta_VoidRedemption
        Public ErrorCode As String = ""
        Public ErrorMsg As String = ""
    End Class

End Namespace
