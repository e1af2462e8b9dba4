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

        ' Puts each table's rows into the same-named head-office table (REPLACE), using the columns both have.
        Public Shared Function SetRewardPointOrPrepaidCardHistoryDataSetToHQ(ByVal conn As MySqlConnection, ByVal ds As DataSet, ByRef resultText As String) As Boolean
            resultText = ""
            Try
                Using hq As MySqlConnection = OpenHQ()
                    For Each dt As DataTable In ds.Tables
                        SendTableToHQ(hq, dt)
                    Next
                End Using
                Return True
            Catch ex As Exception
                resultText = "Head office: " & ex.Message
                Return False
            End Try
        End Function

        Private Shared Sub SendTableToHQ(ByVal hq As MySqlConnection, ByVal dt As DataTable)
            Dim table As String = "`" & dt.TableName.Replace("`", "``") & "`"
            Dim hqColumns As New DataTable
            Using adapter As New MySqlDataAdapter("SELECT * FROM " & table & " LIMIT 0", hq)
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
            Using cmd As New MySqlCommand(sql & ")", hq)
                For Each row As DataRow In dt.Rows
                    cmd.Parameters.Clear()
                    For i As Integer = 0 To names.Count - 1
                        cmd.Parameters.AddWithValue("@p" & i, row(names(i)))
                    Next
                    cmd.ExecuteNonQuery()
                Next
            End Using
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
