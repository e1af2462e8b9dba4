Imports POSRedeemPoint

Public Class PointTypeTextTests
    <Fact>
    Public Sub EachPointTypeHasItsTextAndAnUnknownTypeADash()
        Dim texts As New List(Of String)
        For t As Integer = 1 To 5
            texts.Add(POSRewardAndRedeemPoint.PointTypeToString(t))
        Next
        ' Codes 1 to 5 must give five different texts, none of them the dash that an unknown code
        ' such as 9 returns.
        Assert.Equal(5, texts.Distinct().Count())
        Assert.DoesNotContain(" - ", texts)
        Assert.Equal(" - ", POSRewardAndRedeemPoint.PointTypeToString(9))
    End Sub
End Class
