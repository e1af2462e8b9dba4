Imports FrontUtil
Imports POSRedeemPoint

Public Class SettingsTests
    <Fact>
    Public Sub HostSettingsComeFromTheDatabaseAndBalancesAreRead()
        Using db As New TestDb
            db.Exec("UPDATE ShopProperty SET HasRedeemFeature = 2, ShopVAT = 10 WHERE ShopID = 1")
            db.Exec("UPDATE ProductLevel SET ProductLevelName = 'North Shop' WHERE ProductLevelID = 1")
            ' Member 6 gets no RewardPointSummary row, so the checks expect its balance to read as
            ' 0 and its detail table to be empty rather than an error.
            db.Exec("INSERT INTO Members (MemberID, MemberCode, MemberFirstName) VALUES (5, 'M5', 'Ann'), (6, 'M6', 'Bob')")
            db.Exec("INSERT INTO RewardPointSummary (MemberID, TotalPoint) VALUES (5, 120.5)")
            db.LoadSettings()

            ' Each ID of 1 matches the constant arguments that TestDb.LoadSettings passes to the
            ' clsUtilData setters.
            Assert.Equal(1, clsUtilData.POSShopID)
            Assert.Equal(1, clsUtilData.POSComputerID)
            Assert.Equal(1, clsUtilData.POSStaffData.iStaffID)
            Assert.Equal(2, CInt(clsUtilData.POSShopProperty("HasRedeemFeature")))
            ' The renamed product level shows up in the shop property data, so the loaded row
            ' carries ProductLevel columns as well as ShopProperty ones.
            Assert.Equal("North Shop", CStr(clsUtilData.POSShopProperty("ProductLevelName")))
            Assert.Equal(10D, clsUtilData.POSShopVAT)

            Assert.Equal(120.5D, POSRewardAndRedeemPoint.MemberTotalRewardPoint(db.DbUtil, db.Conn, 5))
            Assert.Equal(1, POSRewardAndRedeemPoint.GetMemberRewardPointSummaryDetail(db.DbUtil, db.Conn, 5).Rows.Count)
            Assert.Equal(0D, POSRewardAndRedeemPoint.MemberTotalRewardPoint(db.DbUtil, db.Conn, 6))
            Assert.Equal(0, POSRewardAndRedeemPoint.GetMemberRewardPointSummaryDetail(db.DbUtil, db.Conn, 6).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub LanguageTextComesFromItsTableElseTheDefault()
        Using db As New TestDb
            db.Exec("INSERT INTO LanguageText (LangID, TextGroup, TextID, TextValue) VALUES (1, 44, 1, 'Earned')")
            ' Type 1 finds the TextGroup 44, TextID 1 row; type 5 has no row, so the built-in
            ' default string comes back.
            Assert.Equal("Earned", POSRewardAndRedeemPoint.PointTypeToString(1))
            Assert.Equal("การแก้ไขแต้มผ่านโปรแกรม", POSRewardAndRedeemPoint.PointTypeToString(5))
        End Using
    End Sub
End Class
