' Stands in for the POS maker's POSLinkToOtherSystem library: the link to the Loga point server and the
' Value Design card reader, which can't be had. It is a plain stand-in on this machine: it keeps each
' linked member's point balance in memory (keyed by Loga uid, else pCardID; the live-balance call finds them in
' the member's iNetLoga_MemberLink row), adds/uses/voids points as asked and records every call in Sent.
' Setting FailWithError to a text makes every Loga call fail with that text.
Namespace POSLinkToOtherSystem

    Public Class clsLinkToOtherSystem
        Public HasiNetLogaFeature As Boolean = False
        Public HasValueDesignCashCardFeature As Boolean = False
        Public FailWithError As String = ""
        Public ReadOnly Balances As New Dictionary(Of String, Decimal)
        Public ReadOnly Sent As New List(Of String)
        Private lastTid As Integer

        Public Sub ValueDesign_CheckBalance()
            Sent.Add("ValueDesign_CheckBalance")
            Try
                Using frm As New Form, lbl As New Label, btn As New Button
                    frm.Text = "Value Design"
                    frm.FormBorderStyle = FormBorderStyle.FixedDialog
                    frm.StartPosition = FormStartPosition.CenterScreen
                    frm.ClientSize = New System.Drawing.Size(360, 120)
                    lbl.Name = "lblMessage"
                    lbl.Text = "Value Design card reader is not connected"
                    lbl.SetBounds(12, 20, 336, 30)
                    btn.Name = "btnOK"
                    btn.Text = "OK"
                    btn.DialogResult = DialogResult.OK
                    btn.SetBounds(140, 70, 80, 30)
                    frm.Controls.Add(lbl)
                    frm.Controls.Add(btn)
                    frm.AcceptButton = btn
                    frm.ShowDialog()
                End Using
            Catch ex As Exception
                Sent.Add("ValueDesign_CheckBalance failed: " & ex.Message)
            End Try
        End Sub

        Public Function iNetLoga_SendNewPoint(ByVal uid As String, ByVal pCardID As String, ByVal point As Decimal, ByVal receiptNo As String,
                                              ByVal result As iNetLoga_MemberInfo_Data, ByRef errorText As String) As Boolean
            Dim key As String = ""
            If Not Accept("SendNewPoint", uid, pCardID, point, receiptNo, key, errorText) Then Return False
            Balances(key) += point
            lastTid += 1
            result.point.now = Balances(key)
            result.tid = "T" & lastTid.ToString("000000")
            Return True
        End Function

        Public Function iNetLoga_Redeem_UsePoint(ByVal uid As String, ByVal pCardID As String, ByVal point As Decimal, ByVal receiptNo As String,
                                                 ByVal result As iNetLoga_VoidMemberRewardPoint_Data, ByRef errorText As String) As Boolean
            Dim key As String = ""
            If Not Accept("Redeem_UsePoint", uid, pCardID, point, receiptNo, key, errorText) Then Return False
            Balances(key) -= Math.Abs(point)
            result.point = Balances(key)
            Return True
        End Function

        ' The member's link row (iNetLoga_MemberLink, read through the loaders' connection) names its Loga uid / card id.
        Public Function iNetLoga_RetreiveCurrentRewardPoint(ByVal memberID As Integer, ByRef point As Decimal, ByRef errorText As String) As Boolean
            Dim link As DataTable = FrontCenterObjectLib.UiSupport.Query(FrontUtil.clsUtilData.UtilConn, "SELECT IFNULL(Loga_UID, '') AS Loga_UID, IFNULL(Loga_PCardID, '') AS Loga_PCardID FROM iNetLoga_MemberLink WHERE MemberID = @p0", memberID)
            Dim uid As String = If(link.Rows.Count = 0, "", CStr(link.Rows(0)("Loga_UID")))
            Dim cardID As String = If(link.Rows.Count = 0, "", CStr(link.Rows(0)("Loga_PCardID")))
            Dim key As String = ""
            If Not Accept("RetreiveCurrentRewardPoint", uid, cardID, 0, "", key, errorText) Then Return False
            point = Balances(key)
            Return True
        End Function

        Public Function iNetLoga_VoidRewardPoint(ByVal uid As String, ByVal pCardID As String, ByVal point As Decimal, ByVal receiptNo As String,
                                                 ByVal result As iNetLoga_VoidMemberRewardPoint_Data, ByRef resultText As String) As Boolean
            Dim key As String = ""
            If Not Accept("VoidRewardPoint", uid, pCardID, point, receiptNo, key, resultText) Then Return False
            Balances(key) -= point
            result.point = Balances(key)
            Return True
        End Function

        Public Function iNetLoga_VoidRedeemPoint(ByVal uid As String, ByVal pCardID As String, ByVal point As Decimal, ByVal receiptNo As String,
                                                 ByVal result As iNetLoga_MemberInfo_Data, ByRef resultText As String) As Boolean
            Dim key As String = ""
            If Not Accept("VoidRedeemPoint", uid, pCardID, point, receiptNo, key, resultText) Then Return False
            Balances(key) += Math.Abs(point)
            result.point.now = Balances(key)
            Return True
        End Function

        ' Records the call, then picks the member's key (uid, else pCardID) and makes sure it has a balance.
        Private Function Accept(ByVal action As String, ByVal uid As String, ByVal pCardID As String, ByVal point As Decimal,
                                ByVal receiptNo As String, ByRef key As String, ByRef errorText As String) As Boolean
            Sent.Add(action & "|" & uid & "|" & pCardID & "|" & point.ToString(System.Globalization.CultureInfo.InvariantCulture) & "|" & receiptNo)
            errorText = ""
            If FailWithError <> "" Then
                errorText = FailWithError
                Return False
            End If
            key = If(String.IsNullOrEmpty(uid), pCardID, uid)
            If String.IsNullOrEmpty(key) Then
                errorText = "Loga member has no uid or card id"
                Return False
            End If
            If Not Balances.ContainsKey(key) Then Balances(key) = 0
            Return True
        End Function
    End Class

    Public Class iNetLoga_MemberInfo_Data
        Public point As New iNetLoga_Point_Data
        Public tid As String = ""
    End Class

    Public Class iNetLoga_Point_Data
        Public now As Decimal
    End Class

    Public Class iNetLoga_VoidMemberRewardPoint_Data
        Public point As Decimal
    End Class

End Namespace
