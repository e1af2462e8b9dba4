Imports System.IO
Imports POSRedeemPoint

''' <summary>The back office's point housekeeping: move to backup, clear the backup, reset to zero, expire.</summary>
Public Class HousekeepingTests
    ''' <summary>
    ''' Add writes to either table, and Clear reads the backup one.
    ''' </summary>
    Private Const Hist As String = "RewardPointHistory"
    Private Const Backup As String = "RewardPointHistoryBackUp"
    ''' <summary>
    ''' transID is Shared but reset in the constructor, which xUnit runs for each test, so Add
    ''' numbers rows 1, 2, 3 and so on within a test. The expire test depends on those numbers.
    ''' </summary>
    Private Shared transID As Integer

    Public Sub New()
        transID = 0
    End Sub

    ''' <summary>Adds a history (or backup) row dated day, written that day.</summary>
    Private Shared Sub Add(ByVal db As TestDb, ByVal table As String, ByVal member As Integer, ByVal type As Integer, ByVal points As Decimal, ByVal day As String)
        transID += 1
        ' The table name is concatenated and every value is a parameter. PointDate,
        ' HistoryDateTime and InsertAtHQDateTime all get the same day.
        Using cmd As New MySqlCommand("INSERT INTO " & table & "(HistoryID, HistoryComputerID, TransactionID, ComputerID, PointType, ShopID, TotalPoint, PointDate, MemberID, StaffID, HistoryDateTime, InsertAtHQDateTime) " &
                                      "VALUES(UUID(), 1, @t, 1, @type, 1, @p, @d, @m, 1, @d, @d)", db.Conn)
            cmd.Parameters.AddWithValue("@t", transID)
            cmd.Parameters.AddWithValue("@type", type)
            cmd.Parameters.AddWithValue("@p", points)
            cmd.Parameters.AddWithValue("@d", Date.Parse(day))
            cmd.Parameters.AddWithValue("@m", member)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub BuildSummary(ByVal db As TestDb)
        ' Balances come from the history table only, so rows added straight to the backup never
        ' count in them.
        db.Exec("INSERT INTO RewardPointSummary(MemberID, TotalPoint) SELECT MemberID, SUM(TotalPoint) FROM RewardPointHistory GROUP BY MemberID")
    End Sub

    ''' <summary>Each row as its values joined by "|": dates as yyyy-MM-dd, numbers without trailing zeros.</summary>
    Private Shared Function Rows(ByVal db As TestDb, ByVal sql As String) As String()
        ' G29 drops trailing zeros, so 100.00 becomes "100" and -30.00 becomes "-30". Dates become
        ' yyyy-MM-dd.
        Return db.Table(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(
            Function(v) If(TypeOf v Is Date, CDate(v).ToString("yyyy-MM-dd"), If(TypeOf v Is Decimal, CDec(v).ToString("G29"), CStr(v)))))).ToArray()
    End Function

    Private Shared Function Balances(ByVal db As TestDb) As String()
        Return Rows(db, "SELECT MemberID, TotalPoint FROM RewardPointSummary ORDER BY MemberID")
    End Function

    Private Shared Function Move(ByVal db As TestDb, ByVal day As String) As Boolean
        Dim resultText As String = Nothing
        ' The wrappers hand back the host's Boolean, and all of them assert that resultText came
        ' back as "", meaning no error text.
        Move = POSRewardAndRedeemPoint.ManageRewardPoint_TransferHistoryPointAndMoveRewardPointHistoryToBackup(db.DbUtil, db.Conn, Date.Parse(day), resultText)
        Assert.Equal("", resultText)
    End Function

    Private Shared Function Clear(ByVal db As TestDb, ByVal day As String) As Boolean
        Dim resultText As String = Nothing
        Clear = POSRewardAndRedeemPoint.ManageRewardPoint_ClearHistoryPointBackup(db.DbUtil, db.Conn, Date.Parse(day), resultText)
        Assert.Equal("", resultText)
    End Function

    Private Shared Function Reset(ByVal db As TestDb, ByVal members As String, ByVal day As String) As Boolean
        Dim resultText As String = Nothing
        Reset = POSRewardAndRedeemPoint.ResetMemberRewardPointToZero(db.DbUtil, db.Conn, members, Date.Parse(day), resultText)
        Assert.Equal("", resultText)
    End Function

    Private Shared Function Expire(ByVal db As TestDb, ByVal day As String, ByVal logFile As String) As Boolean
        Dim resultText As String = Nothing
        Expire = POSRewardAndRedeemPoint.ManageRewardPoint_SetPointForExpireDate(db.DbUtil, db.Conn, Date.Parse(day), logFile, resultText)
        Assert.Equal("", resultText)
    End Function

    <Fact>
    Public Sub MoveCollapsesOldHistoryIntoATransferRowAndBacksItUp()
        Using db As New TestDb
            Add(db, Hist, 1, 1, 100, "2024-01-10")
            Add(db, Hist, 1, 3, -30, "2024-02-05")
            Add(db, Hist, 1, 1, 40, "2024-03-20")
            Add(db, Hist, 2, 1, 50, "2024-02-28")
            BuildSummary(db)

            Assert.True(Move(db, "2024-03-15"))

            ' Rows dated before 2024-03-01, the first day of the given month, collapse per member
            ' into a type-99 row on that day. Member 1 gets 100 − 30 = 70, member 2 gets 50, and
            ' the 03-20 row stays.
            Assert.Equal({"1|1|40|2024-03-20", "1|99|70|2024-03-01", "2|99|50|2024-03-01"},
                         Rows(db, "SELECT MemberID, PointType, TotalPoint, PointDate FROM RewardPointHistory ORDER BY MemberID, PointType"))
            Assert.Equal({"1|1|100|2024-01-10", "1|3|-30|2024-02-05", "2|1|50|2024-02-28"},
                         Rows(db, "SELECT MemberID, PointType, TotalPoint, PointDate FROM RewardPointHistoryBackUp WHERE BackupDateTime IS NOT NULL ORDER BY MemberID, PointDate"))
            ' TransferUpToMonth is expected to equal the whole months from the given date to now,
            ' so this value changes with the day the test runs.
            Dim months As Integer = DateDiff(DateInterval.Month, Date.Parse("2024-03-15"), Date.Now)
            Assert.Equal({"2024-03-01|" & months}, Rows(db, "SELECT TransferPointDate, TransferUpToMonth FROM RewardPointHistoryBackUpLog WHERE FinishBackUpDateTime IS NOT NULL"))
            ' Balances stay 110 (100 − 30 + 40) and 50, because the move only regroups the history
            ' rows.
            Assert.Equal({"1|110", "2|50"}, Balances(db))
        End Using
    End Sub

    <Fact>
    Public Sub ClearCollapsesOldBackupRowsIntoAnOpeningRowPerMember()
        Using db As New TestDb
            Add(db, Backup, 1, 1, 100, "2023-11-05")
            Add(db, Backup, 1, 99, 500, "2023-12-01")
            Add(db, Backup, 1, 3, -30, "2023-12-10")
            Add(db, Backup, 1, 1, 20, "2024-01-15")
            Add(db, Backup, 2, 1, 10, "2023-12-01")
            Add(db, Backup, 2, 3, -10, "2023-12-02")
            Add(db, Hist, 1, 1, 5, "2023-11-05")

            Assert.True(Clear(db, "2024-01-20"))

            ' Backup rows before 2024-01-01 collapse into a type-98 row with HistoryComputerID 0.
            ' Member 1 gets 70 (100 − 30), and its 500 type-99 row does not add in. Member 2's 10
            ' − 10 = 0 gives no row.
            Assert.Equal({"1|98|70|2024-01-01|0|Initial Point After Clear Reward Point Backup", "1|1|20|2024-01-15|1|"},
                         Rows(db, "SELECT MemberID, PointType, TotalPoint, PointDate, HistoryComputerID, Reason FROM RewardPointHistoryBackup ORDER BY MemberID, PointDate"))
            ' Clear leaves the history table alone, so its single row remains.
            Assert.Equal(1, CInt(db.Value("SELECT COUNT(*) FROM RewardPointHistory")))
        End Using
    End Sub

    <Fact>
    Public Sub ClearWorksWhenEveryMembersOldBackupRowsAddUpToZero()
        Using db As New TestDb
            Add(db, Backup, 104, 1, 10, "2025-01-05")
            Add(db, Backup, 104, 3, -10, "2025-01-20")

            Assert.True(Clear(db, "2025-04-10"))

            ' A zero total gives no opening row, so old rows that all add up to zero leave the
            ' backup empty.
            Assert.Equal(0, CInt(db.Value("SELECT COUNT(*) FROM RewardPointHistoryBackup")))
        End Using
    End Sub

    <Fact>
    Public Sub ResetBringsTheListedMembersToZeroOnTheDate()
        Using db As New TestDb
            Add(db, Hist, 1, 1, 100, "2024-01-10")
            Add(db, Hist, 1, 1, 50, "2024-06-10")
            Add(db, Hist, 2, 1, 80, "2024-02-01")
            Add(db, Hist, 2, 3, -20, "2024-05-01")
            Add(db, Hist, 3, 1, 30, "2024-01-01")
            BuildSummary(db)

            Assert.True(Reset(db, "1, 2", "2024-05-01"))

            ' The -20 dated 2024-05-01 is counted, so rows on the date are included. Member 1's
            ' 06-10 row is later and is not counted, giving -100 and -60.
            Assert.Equal({"1|100|-100|2024-05-01|Reset Member Point To 0", "2|60|-60|2024-05-01|Reset Member Point To 0"},
                         Rows(db, "SELECT MemberID, PreviousPoint, TotalPoint, PointDate, Reason FROM RewardPointHistory WHERE PointType = 5 ORDER BY MemberID"))
            ' Member 1 keeps the 50 earned after the date, and member 3 is not listed, so it keeps
            ' its 30.
            Assert.Equal({"1|50", "2|0", "3|30"}, Balances(db))
        End Using
    End Sub

    <Fact>
    Public Sub ExpireTakesOffUnusedPointsEarnedBeforeTheDateAndLogsIt()
        Dim logFile As String = Path.GetTempFileName()
        Using db As New TestDb
            Add(db, Hist, 1, 1, 100, "2024-01-10")
            Add(db, Hist, 1, 1, 80, "2024-02-10")
            Add(db, Hist, 1, 3, -150, "2024-03-01")
            Add(db, Hist, 1, 1, 60, "2024-05-10")
            Add(db, Hist, 2, 1, 50, "2024-01-05")
            Add(db, Hist, 3, 1, 40, "2024-01-05")
            Add(db, Hist, 3, 3, -40, "2024-02-05")
            BuildSummary(db)

            Assert.True(Expire(db, "2024-04-01", logFile))

            Dim today As String = Date.Today.ToString("yyyy-MM-dd")
            ' The unused earnings before the date are taken off. Member 1 earned 100 + 80 and used
            ' 150, so -30 goes, from a balance of 90. Member 2 loses all 50, and member 3 used all
            ' 40, so it gets no row. The TransactionIDs 2 and 5 are the ones Add gave member 1's
            ' 80-point row and member 2's only row.
            Assert.Equal({"1|2|90|-30|" & today, "2|5|50|-50|" & today},
                         Rows(db, "SELECT MemberID, TransactionID, PreviousPoint, TotalPoint, PointDate FROM RewardPointHistory WHERE PointType = 5 ORDER BY MemberID"))
            Assert.Equal({"1|60", "2|0", "3|0"}, Balances(db))
        End Using
        Dim log As String = File.ReadAllText(logFile)
        File.Delete(logFile)
        Assert.Contains("Start Create Point For Reset Reward Point Before 01 April 2024", log)
        Assert.Contains("Create Adjust Point : -30 for TransactionID", log)
        Assert.Contains("Finish Create Point For Reset Reward Point", log)
    End Sub
    <Fact>
    Public Sub AMemberWithATransferRowAlreadyKeepsTheBalance()
        Using db As New TestDb
            Add(db, Hist, 1, 99, 50, "2024-01-01")
            Add(db, Hist, 1, 1, 30, "2024-01-15")
            Add(db, Hist, 1, 1, 20, "2024-02-10")
            Add(db, Hist, 2, 99, 70, "2024-04-01")
            Add(db, Hist, 2, 1, 5, "2024-04-10")
            BuildSummary(db)

            ' The old transfer plus the rows after it become one transfer row (50 + 30 + 20); member 2's
            ' transfer is past the date, so it gets none.
            Assert.True(Move(db, "2024-03-05"))
            ' Member 1's old transfer and the rows after it form one transfer row of 50 + 30 + 20
            ' = 100. The three originals go to the backup, and member 2 stays as it was.
            Assert.Equal({"1|99|100|2024-03-01", "2|99|70|2024-04-01", "2|1|5|2024-04-10"},
                         Rows(db, "SELECT MemberID, PointType, TotalPoint, PointDate FROM RewardPointHistory ORDER BY MemberID, PointDate"))
            Assert.Equal(3, CInt(db.Value("SELECT COUNT(*) FROM RewardPointHistoryBackUp WHERE MemberID = 1")))
            Assert.Equal({"1|100", "2|75"}, Balances(db))

            ' The reset counts from the last transfer date on.
            Assert.True(Reset(db, "1", "2024-03-10"))
            ' Only member 1's 100, counted from its last transfer, goes to zero.
            Assert.Equal({"1|0", "2|75"}, Balances(db))
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyMemberListResetsEveryMember()
        Using db As New TestDb
            Add(db, Hist, 1, 1, 100, "2024-01-10")
            Add(db, Hist, 2, 1, 50, "2024-01-10")
            Add(db, Hist, 0, 1, 10, "2024-01-10")
            BuildSummary(db)

            Assert.True(Reset(db, "", "2024-02-01"))

            ' The empty list resets members 1 and 2 but writes nothing for member 0, which keeps
            ' its 10.
            Assert.Equal({"1|-100", "2|-50"}, Rows(db, "SELECT MemberID, TotalPoint FROM RewardPointHistory WHERE PointType = 5 ORDER BY MemberID"))
            Assert.Equal({"0|10", "1|0", "2|0"}, Balances(db))
        End Using
    End Sub

    <Fact>
    Public Sub RowsOnOrAfterTheDateStay()
        Using db As New TestDb
            Add(db, Hist, 1, 1, 100, "2024-02-29")
            Add(db, Hist, 1, 1, 40, "2024-03-01")
            Add(db, Backup, 1, 1, 3, "2024-01-31")
            Add(db, Backup, 1, 1, 7, "2024-02-01")
            BuildSummary(db)

            Assert.True(Expire(db, "2024-03-01", ""))
            ' The 02-29 row is before the date and expires; the 03-01 row stays, leaving 40.
            Assert.Equal({"-100"}, Rows(db, "SELECT TotalPoint FROM RewardPointHistory WHERE PointType = 5"))
            Assert.Equal({"1|40"}, Balances(db))

            Assert.True(Move(db, "2024-03-01"))
            ' Moving on the same date again keeps the 03-01 row. The 02-29 row and its expiry net
            ' to a 99 row on 03-01 (100 − 100 = 0), and the expiry row, dated today, stays.
            Assert.Equal({"1|2024-03-01", "99|2024-03-01"},
                         Rows(db, "SELECT PointType, PointDate FROM RewardPointHistory WHERE PointType <> 5 ORDER BY PointType"))

            Assert.True(Clear(db, "2024-02-15"))
            ' Clearing from 2024-02-01 collapses only the 01-31 row, into a type-98 row of 3. The
            ' 02-01 row and the 02-29 row, moved in by the earlier call, stay.
            Assert.Equal({"98|3|2024-02-01", "1|7|2024-02-01", "1|100|2024-02-29"},
                         Rows(db, "SELECT PointType, TotalPoint, PointDate FROM RewardPointHistoryBackUp ORDER BY PointDate, PointType DESC"))
        End Using
    End Sub

    <Fact>
    Public Sub ASecondRunOnTheSameDateChangesNothing()
        Using db As New TestDb
            Add(db, Hist, 1, 1, 100, "2024-01-10")
            Add(db, Hist, 1, 3, -30, "2024-02-01")
            Add(db, Hist, 2, 1, 60, "2024-03-05")
            BuildSummary(db)

            ' The second run repeats the same calls on the same dates, and the final state is
            ' expected to match a single run.
            For i As Integer = 1 To 2
                Assert.True(Expire(db, "2024-03-01", ""))
                Assert.True(Reset(db, "2", "2024-03-10"))
                Assert.True(Move(db, "2024-04-01"))
                Assert.True(Clear(db, "2024-05-01"))
            Next

            Dim today As String = Date.Today.ToString("yyyy-MM-dd")
            ' Member 1's 100 − 30 = 70 expires today and is moved into a 99 row of 70. Member 2's
            ' 60 is reset on 03-10, so its transfer row holds 0.
            Assert.Equal({"1|5|-70|" & today, "1|99|70|2024-04-01", "2|99|0|2024-04-01"},
                         Rows(db, "SELECT MemberID, PointType, TotalPoint, PointDate FROM RewardPointHistory ORDER BY MemberID, PointType"))
            ' Clearing before 2024-05-01 leaves one type-98 row of 70 for member 1. Member 2's
            ' rows add up to zero and get none.
            Assert.Equal({"1|98|70|2024-05-01"}, Rows(db, "SELECT MemberID, PointType, TotalPoint, PointDate FROM RewardPointHistoryBackUp"))
            ' The backup log ends with two rows over the two runs.
            Assert.Equal(2, CInt(db.Value("SELECT COUNT(*) FROM RewardPointHistoryBackUpLog")))
            Assert.Equal({"1|0", "2|0"}, Balances(db))
        End Using
    End Sub
End Class
