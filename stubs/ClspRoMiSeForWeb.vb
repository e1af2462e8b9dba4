' Stands in for the head-office web-service client, which can't be had. The head office is a small
' MariaDB database on this machine (schema stubs/hq-schema.sql) reached by HQConnectionString
' (environment variable POS_HQ_CONNECTION, else ""). An empty or unreachable head office makes every
' call return False with an error text.
Namespace ClspRoMiSeForWeb

    Public NotInheritable Class CallWebservice
        Private Shared hqConnection As String = Environment.GetEnvironmentVariable("POS_HQ_CONNECTION")

        Public Shared Property HQConnectionString As String
            Get
                Return If(hqConnection, "")
            End Get
            Set(ByVal value As String)
                hqConnection = value
            End Set
        End Property

        ' Reads the member's point total from head office RewardPointSummary (0 when head office has no row).
        Public Shared Function SummaryPoint(ByVal memberID As Integer, ByVal data As WSV6.SummaryPoint_Data, ByRef errorText As String) As Boolean
            errorText = ""
            Try
                Using hq As MySqlConnection = OpenHQ()
                    Using cmd As New MySqlCommand("SELECT TotalPoint, UpdateDate FROM RewardPointSummary WHERE MemberID = @MemberID", hq)
                        cmd.Parameters.AddWithValue("@MemberID", memberID)
                        Using reader As MySqlDataReader = cmd.ExecuteReader()
                            data.MemberID = memberID
                            data.TotalPoint = 0
                            data.UpdatePoint = Date.Now
                            If reader.Read() Then
                                data.TotalPoint = reader.GetDecimal(0)
                                If Not reader.IsDBNull(1) Then data.UpdatePoint = reader.GetDateTime(1)
                            End If
                        End Using
                    End Using
                End Using
                Return True
            Catch ex As Exception
                errorText = "Head office: " & ex.Message
                Return False
            End Try
        End Function

        ' Copies every local RewardPointSummary row to head office (insert or update).
        Public Shared Function SendPointSummaryToHeadquarter(ByVal conn As MySqlConnection, ByRef message As String) As Boolean
            message = ""
            Try
                Using hq As MySqlConnection = OpenHQ()
                    Dim dt As DataTable = New POSMySQL.POSControl.CDBUtil().List("SELECT MemberID, TotalPoint, UpdateDate FROM RewardPointSummary", conn)
                    Using cmd As New MySqlCommand("INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (@MemberID, @TotalPoint, @UpdateDate) " &
                                                  "ON DUPLICATE KEY UPDATE TotalPoint = VALUES(TotalPoint), UpdateDate = VALUES(UpdateDate)", hq)
                        cmd.Parameters.Add("@MemberID", MySqlDbType.Int32)
                        cmd.Parameters.Add("@TotalPoint", MySqlDbType.Decimal)
                        cmd.Parameters.Add("@UpdateDate", MySqlDbType.DateTime)
                        For Each row As DataRow In dt.Rows
                            cmd.Parameters("@MemberID").Value = row("MemberID")
                            cmd.Parameters("@TotalPoint").Value = row("TotalPoint")
                            cmd.Parameters("@UpdateDate").Value = row("UpdateDate")
                            cmd.ExecuteNonQuery()
                        Next
                    End Using
                End Using
                Return True
            Catch ex As Exception
                message = "Head office: " & ex.Message
                Return False
            End Try
        End Function

        ' Puts each table's rows into the same-named head-office table (REPLACE), using the columns both have, in one
        ' head-office transaction. The histories go first: a RewardPointHistory (PrepaidCardHistory) row moves the
        ' member's RewardPointSummary (the card's PrepaidCardInfo amount) there by its TotalPoint (Amount) less what
        ' head office held for that row, 0 for a new one, so a row sent again moves nothing; a PrepaidCardInfo row sent
        ' with them is stored last. Once head office has them, the shop's rows sent get AlreadyExportToHQ = 1 through conn.
        Public Shared Function SetRewardPointOrPrepaidCardHistoryDataSetToHQ(ByVal conn As MySqlConnection, ByVal ds As DataSet, ByRef resultText As String) As Boolean
            resultText = ""
            Dim tables As List(Of DataTable) = ds.Tables.Cast(Of DataTable)().OrderBy(Function(t) If(t.TableName.EndsWith("History"), 0, 1)).ToList()
            Dim keys As New List(Of String())
            Try
                Using hq As MySqlConnection = OpenHQ(), trans As MySqlTransaction = hq.BeginTransaction()
                    For Each dt As DataTable In tables
                        keys.Add(SendTableToHQ(hq, trans, dt))
                    Next
                    trans.Commit()
                End Using
                For i As Integer = 0 To tables.Count - 1
                    If tables(i).Columns.Contains("AlreadyExportToHQ") Then MarkSent(conn, tables(i), keys(i))
                Next
                Return True
            Catch ex As Exception
                resultText = "Head office: " & ex.Message
                Return False
            End Try
        End Function

        ' Stores the rows and returns the head-office table's key columns.
        Private Shared Function SendTableToHQ(ByVal hq As MySqlConnection, ByVal trans As MySqlTransaction, ByVal dt As DataTable) As String()
            Dim table As String = "`" & dt.TableName.Replace("`", "``") & "`"
            Dim hqColumns As New DataTable
            Using adapter As New MySqlDataAdapter(New MySqlCommand("SELECT * FROM " & table & " LIMIT 0", hq, trans))
                adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                adapter.Fill(hqColumns)
            End Using
            Dim names As New List(Of String)
            For Each col As DataColumn In dt.Columns
                If hqColumns.Columns.Contains(col.ColumnName) Then names.Add(col.ColumnName)
            Next
            If names.Count = 0 Then Throw New InvalidOperationException("table " & dt.TableName & " has no column known at head office")

            Dim sql As String = "REPLACE INTO " & table & " (`" & String.Join("`, `", names) & "`) VALUES ("
            For i As Integer = 0 To names.Count - 1
                sql &= If(i = 0, "", ", ") & "@p" & i
            Next
            sql &= ")"
            Dim isPointHistory As Boolean = String.Equals(dt.TableName, "RewardPointHistory", StringComparison.OrdinalIgnoreCase)
            Dim isCardHistory As Boolean = String.Equals(dt.TableName, "PrepaidCardHistory", StringComparison.OrdinalIgnoreCase)
            Dim amountColumn As String = If(isPointHistory, "TotalPoint", "Amount")
            For Each row As DataRow In dt.Rows
                If isPointHistory OrElse isCardHistory Then
                    Dim held As DataTable = POSDBSQLFront.ParamSQL.List(hq, trans, "SELECT " & amountColumn & " FROM " & table & " WHERE HistoryID = @p0 AND HistoryComputerID = @p1", row("HistoryID"), row("HistoryComputerID"))
                    Dim change As Decimal = CDec(row(amountColumn)) - If(held.Rows.Count = 0, 0D, CDec(held.Rows(0)(0)))
                    If change <> 0 AndAlso isPointHistory Then
                        POSDBSQLFront.ParamSQL.Execute(hq, trans, "INSERT INTO RewardPointSummary (MemberID, TotalPoint, UpdateDate) VALUES (@p0, @p1, NOW()) " &
                                                       "ON DUPLICATE KEY UPDATE TotalPoint = TotalPoint + VALUES(TotalPoint), UpdateDate = NOW()", row("MemberID"), change)
                    ElseIf change <> 0 Then
                        POSDBSQLFront.ParamSQL.Execute(hq, trans, "UPDATE PrepaidCardInfo SET CurrentAmountMoney = CurrentAmountMoney + @p0, UpdateDate = NOW() " &
                                                       "WHERE CardID = @p1 AND ProductLevelID = @p2", change, row("CardID"), row("ProductLevelID"))
                    End If
                End If
                POSDBSQLFront.ParamSQL.Execute(hq, trans, sql, names.Select(Function(n) row(n)).ToArray())
            Next
            Return hqColumns.PrimaryKey.Select(Function(c) c.ColumnName).ToArray()
        End Function

        ' Sets AlreadyExportToHQ = 1 on the shop's rows of dt, found by the key columns.
        Private Shared Sub MarkSent(ByVal conn As MySqlConnection, ByVal dt As DataTable, ByVal keys As String())
            Dim sql As String = "UPDATE `" & dt.TableName.Replace("`", "``") & "` SET AlreadyExportToHQ = 1 WHERE " &
                String.Join(" AND ", keys.Select(Function(k, i) "`" & k & "` = @p" & i))
            For Each row As DataRow In dt.Rows
                POSDBSQLFront.ParamSQL.Execute(conn, Nothing, sql, keys.Select(Function(k) row(k)).ToArray())
            Next
        End Sub

        Private Shared Function OpenHQ() As MySqlConnection
            If HQConnectionString = "" Then Throw New InvalidOperationException("head office is not set (POS_HQ_CONNECTION is empty)")
            Dim hq As New MySqlConnection(HQConnectionString)
            Try
                hq.Open()
            Catch
                hq.Dispose()
                Throw
            End Try
            Return hq
        End Function
    End Class

End Namespace

Namespace ClspRoMiSeForWeb.WSV6

    Public Class SummaryPoint_Data
        Public MemberID As Integer
        Public TotalPoint As Decimal
        Public UpdatePoint As Date
    End Class

End Namespace
