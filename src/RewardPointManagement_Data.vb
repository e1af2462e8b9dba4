''' <summary>
''' Builds, for one transaction and one reward setting, the list of point rates that apply. A
''' CalculateRewardPoint_Data carries the setting's rounding and start-price values plus one
''' RewardPointLevel_Data per rate. The factory first checks whether the member's group is allowed
''' by the setting. If the setting has level rows, it copies every one of them. If it has none, it
''' picks a single rate by trying birthday-window, birthday-month and dated special days in that
''' order, and falls back to the setting's own rate. Each rate starts with CalculatePoint and
''' PriceForCalculatePoint at zero.
''' </summary>
Friend Class CalculateRewardPoint_Data
    Public RewardSettingID As Integer
    Public TransactionID As Integer
    Public ComputerID As Integer
    Public CalculateDetailList As New List(Of RewardPointLevel_Data)
    Public StartPriceForCalculatePoint As Decimal
    Public IsRoundingUp As Boolean
    Public PointBaseOn As Integer
    Public IsSkipCalculateData As Boolean

    ''' <summary>
    ''' Expects rRewardSetting to hold the setting columns read below, and dtMember to have a first
    ''' row whenever the group or special-day checks run, which they never do for offline members.
    ''' The object is returned even when IsSkipCalculateData is set, so a caller has to test that
    ''' flag to honour the group restriction.
    ''' </summary>
    Public Overloads Shared Function NewCalculateRewardPoint(ByVal transID As Integer, ByVal transComID As Integer, _
                          ByVal rRewardSetting As DataRow, ByVal dtPointLevel As DataTable, _
                          ByVal saleDate As Date, _
                          ByVal dtMember As DataTable, ByVal dtRewardPointMemberGroup As DataTable, _
                          ByVal dtSpecialDay As DataTable, _
                          ByVal forOfflineMember As Boolean) As CalculateRewardPoint_Data
        Dim newObj As CalculateRewardPoint_Data
        Dim rFound() As DataRow
        Dim nDay, bDay, aDay As Date
        Dim aLoop As Integer
        Dim canCalLevel As Boolean

        newObj = New CalculateRewardPoint_Data
        newObj = New CalculateRewardPoint_Data
        newObj.TransactionID = transID
        newObj.ComputerID = transComID

        newObj.RewardSettingID = rRewardSetting.Item("RewardSettingID")
        newObj.PointBaseOn = rRewardSetting.Item("PointBaseOn")
        newObj.StartPriceForCalculatePoint = rRewardSetting.Item("StartPriceForCalculatePoint")
        ' Only a stored value of 1 turns rounding up on; 0 or any other number leaves it off.
        If rRewardSetting.Item("IsPointRoundingUp") = 1 Then
            newObj.IsRoundingUp = True
        Else
            newObj.IsRoundingUp = False
        End If
        newObj.IsSkipCalculateData = False
        ' A setting with no rows in the member-group table applies to every member; only when it
        ' lists groups must the member's MemberGroupID be among them.
        If dtRewardPointMemberGroup.Rows.Count <> 0 And Not forOfflineMember Then
            'ตรวจเช็คว่า Setting นี้ใช้กับสมาชิกนี้ได้หรือไม่
            rFound = dtRewardPointMemberGroup.Select("RewardSettingID = " & rRewardSetting.Item("RewardSettingID"))
            'ถ้าใน Group ถูกเลือกไว้ ให้ตรวจเช็คว่าตรงกับข้อมูลของสมาชิกหรือไม่
            If rFound.Length > 0 Then
                ' Reads only the first member row, so dtMember is expected to describe the single
                ' member of this sale.
                rFound = dtRewardPointMemberGroup.Select("RewardSettingID = " & rRewardSetting.Item("RewardSettingID") & " AND MemberGroupID = " & dtMember.Rows(0).Item("MemberGroupID"))
                If rFound.Length = 0 Then
                    newObj.IsSkipCalculateData = True
                End If
            End If
        End If

        'ตรวจเช็คว่า RewardSetting นี้ มี Level หรือเปล่า
        rFound = dtPointLevel.Select("RewardSettingID = " & newObj.RewardSettingID)
        'กรณีที่ไม่มี Level 
        If rFound.Length = 0 Then
            ' canCalLevel stays True until a special-day rate is added, and each later check is
            ' skipped once it is False, so this branch adds exactly one rate: a special day or the
            ' fallback.
            canCalLevel = True
            '1.ตรวจเช็คว่าตอนนี้อยู่ในวันพิเศษหรือไม่ ให้คำนึงถึงวันเกิด,เทศการ, วันธรรมดา ถ้าเจอให้สามารถหยุดหาได้เลย
            'ยกเว้นกรณีที่ สมาชิกเป็นแบบ offline จะทำการข้ามเรื่องปี ค.ศ. เกิด (ใน Web จะทำเสมอ)
            If dtSpecialDay.Rows.Count <> 0 And Not forOfflineMember Then
                'กรณีที่เป็น Special day ที่นับสมาชิกจาก "วันเกิด" เท่านั้น 
                If Not IsDBNull(dtMember.Rows(0).Item("MemberBirthDay")) Then
                    bDay = dtMember.Rows(0).Item("MemberBirthDay") ' วันเกิด
                    ' Moving the birthday into the sale year lets it be compared with dates around
                    ' the sale; a 29 February birthday becomes 28 February in a non-leap year,
                    ' because AddYears clamps the day.
                    bDay = bDay.AddYears(saleDate.Year - bDay.Year) ' ให้เป็นปีของวันนี้
                    '1.1 ใช้ข้อมูลวันเกิดในการหา SpecialDay โดยตรวจเช็คว่าให้กำหนดใน พ.ศ. เดียวกัน
                    If canCalLevel Then
                        rFound = dtSpecialDay.Select("RewardSettingID = " & rRewardSetting.Item("RewardSettingID") & " AND ForMemberBirthDay = 1 AND IsInMonthOfBirthDay = 0 ")
                        For aLoop = 0 To rFound.Length - 1
                            ' The window runs from DayAfterBirthDay days before the sale to
                            ' DayBeforeBirthDay days after it. With 3 before and 2 after around a
                            ' sale on 14 March, the window is 12 to 17 March, so a 15 March
                            ' birthday matches.
                            ' The birthday is kept in the sale year, so a window crossing New Year
                            ' does not reach a birthday in the other year.
                            nDay = saleDate.AddDays(-rFound(aLoop).Item("DayAfterBirthDay"))   'หาวันเริ่มต้น
                            aDay = saleDate.AddDays(rFound(aLoop).Item("DayBeforeBirthDay"))     'หาวันสุดท้าย
                            If bDay >= nDay And bDay <= aDay Then
                                newObj.CalculateDetailList.Add(RewardPointLevel_Data.NewRewardPointLevel(newObj.RewardSettingID, rFound(aLoop).Item("SpecialSettingID"), 1, rFound(aLoop).Item("CalculatePrice"), rFound(aLoop).Item("PerPoint"), dtMember.Rows(0).Item("MemberBirthDay")))
                                canCalLevel = False
                                Exit For
                            End If
                        Next
                    End If
                    '1.2 ใช้ข้อมูลวันเกิดในการหาใน SpecialDay โดยตรวจเช็คเฉพาะเดือน
                    If canCalLevel Then
                        ' Month rule: matches when the birthday, moved into the sale year, falls
                        ' anywhere in the sale's calendar month.
                        rFound = dtSpecialDay.Select("RewardSettingID = " & rRewardSetting.Item("RewardSettingID") & " AND ForMemberBirthDay = 1 AND IsInMonthOfBirthDay = 1 ")
                        For aLoop = 0 To rFound.Length - 1
                            ' For a sale on 20 February of a leap year, the start is day 20 + 1 -
                            ' 20 = 1 February. The end is 1 March minus one day = 29 February.
                            nDay = saleDate.AddDays(1 - saleDate.Day) 'หาวันเริ่มต้น
                            aDay = nDay.AddMonths(1).AddDays(-1)  'หาวันสุดท้าย
                            If bDay >= nDay And bDay <= aDay Then
                                newObj.CalculateDetailList.Add(RewardPointLevel_Data.NewRewardPointLevel(newObj.RewardSettingID, rFound(aLoop).Item("SpecialSettingID"), 1, rFound(aLoop).Item("CalculatePrice"), rFound(aLoop).Item("PerPoint"), dtMember.Rows(0).Item("MemberBirthDay")))
                                canCalLevel = False
                                Exit For
                            End If
                        Next
                    End If
                End If
                '1.3 ใช้ข้อมูลวันนี้ในการหาใน SpecialDay
                If canCalLevel Then
                    ' Dated special days are tried even when the member has no birthday on record,
                    ' since this block sits outside the birthday check.
                    nDay = saleDate
                    rFound = dtSpecialDay.Select("RewardSettingID = " & rRewardSetting.Item("RewardSettingID") & " AND ForMemberBirthDay = 0")
                    For aLoop = 0 To rFound.Length - 1
                        ' A missing date becomes Date's default, 1 January 0001. With only ToDate
                        ' set, the range is open at the start. With only FromDate set, the end is
                        ' that minimum date, so the range test cannot pass. With both missing, the
                        ' row is skipped.
                        If IsDBNull(rFound(aLoop).Item("FromDate")) Then
                            bDay = Nothing
                        Else
                            bDay = rFound(aLoop).Item("FromDate")
                        End If
                        If IsDBNull(rFound(aLoop).Item("ToDate")) Then
                            aDay = Nothing
                        Else
                            aDay = rFound(aLoop).Item("ToDate")
                        End If
                        If (aDay <> Nothing Or bDay <> Nothing) AndAlso (nDay >= bDay And nDay <= aDay) Then
                            ' Passing Nothing leaves ForMemberBirthDay at the default date, unlike
                            ' the birthday rates, which carry the member's birth date.
                            newObj.CalculateDetailList.Add(RewardPointLevel_Data.NewRewardPointLevel(newObj.RewardSettingID, rFound(aLoop).Item("SpecialSettingID"), 1, rFound(aLoop).Item("CalculatePrice"), rFound(aLoop).Item("PerPoint"), Nothing))
                            canCalLevel = False
                            Exit For
                        End If
                    Next
                End If
            End If
            If canCalLevel Then
                ' No special day matched, or none could be checked, so the setting's own
                ' CalculatePrice and PerPoint are used with special ID 0 and level 1.
                newObj.CalculateDetailList.Add(RewardPointLevel_Data.NewRewardPointLevel(newObj.RewardSettingID, 0, 1, rRewardSetting.Item("CalculatePrice"), rRewardSetting.Item("PerPoint"), Nothing))
            End If
        Else
            ' With levels defined, special days are not consulted at all. Every level row of the
            ' setting becomes one rate that keeps its LevelID, in the order Select returns them.
            For aLoop = 0 To rFound.Length - 1
                newObj.CalculateDetailList.Add(RewardPointLevel_Data.NewRewardPointLevel(newObj.RewardSettingID, 0, rFound(aLoop).Item("LevelID"), rFound(aLoop).Item("CalculatePrice"), rFound(aLoop).Item("PerPoint"), Nothing))
            Next
        End If
        Return newObj
    End Function
End Class

''' <summary>
''' One rate line: how much spend (CalculatePrice) earns how many points (PerPoint), tagged with its
''' setting, its special day (0 for none) and its level.
''' </summary>
Friend Class RewardPointLevel_Data
    Public RewardSettingID As Integer
    Public SpecialSettingID As Integer
    Public LevelID As Integer
    Public CalculatePrice As Decimal
    Public PerPoint As Decimal
    Public CalculatePoint As Decimal        'จำนวนแต้มที่ได้จาก สมาชิกระดับนี้
    Public PriceForCalculatePoint As Decimal
    Public ForMemberBirthDay As Date

    ''' <summary>
    ''' Copies the arguments and zeroes both computed fields, so a new rate carries no point result
    ''' yet.
    ''' </summary>
    Public Overloads Shared Function NewRewardPointLevel(ByVal settingID As Integer, ByVal specialSettingID As Integer, ByVal levelID As Integer, ByVal calculatePrice As Decimal, ByVal perPoint As Decimal, ByVal forBirthDay As Date) As RewardPointLevel_Data
        Dim newObj As New RewardPointLevel_Data
        newObj.RewardSettingID = settingID
        newObj.SpecialSettingID = specialSettingID
        newObj.LevelID = levelID
        newObj.ForMemberBirthDay = forBirthDay
        newObj.CalculatePrice = calculatePrice
        newObj.PerPoint = perPoint
        newObj.CalculatePoint = 0
        newObj.PriceForCalculatePoint = 0
        Return newObj
    End Function
End Class
