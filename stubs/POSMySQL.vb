' Stand-in for the POS maker's POSMySQL library (CDBUtil), which can't be had.
' It runs the SQL it is given on the open connection through the real MySql.Data package.
Namespace POSMySQL.POSControl
    Public Class CDBUtil
        Public Function List(ByVal sql As String, ByVal conn As MySqlConnection) As DataTable
            Return List(sql, conn, Nothing)
        End Function

        Public Function List(ByVal sql As String, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction) As DataTable
            Using cmd As MySqlCommand = NewCommand(sql, conn, trans)
                Return Fill(cmd)
            End Using
        End Function

        ''' <summary>Runs the command into a standalone table whose columns are writable and take DBNull.</summary>
        Friend Shared Function Fill(ByVal cmd As MySqlCommand) As DataTable
            Dim dt As New DataTable
            Using adapter As New MySqlDataAdapter(cmd)
                adapter.Fill(dt)
            End Using
            For Each col As DataColumn In dt.Columns
                col.ReadOnly = False
                col.AllowDBNull = True
                col.AutoIncrement = False
                col.MaxLength = -1
            Next
            Return dt
        End Function

        Public Function sqlExecute(ByVal sql As String, ByVal conn As MySqlConnection) As Integer
            Return sqlExecute(sql, conn, Nothing)
        End Function

        Public Function sqlExecute(ByVal sql As String, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction) As Integer
            Using cmd As MySqlCommand = NewCommand(sql, conn, trans)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Private Shared Function NewCommand(ByVal sql As String, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction) As MySqlCommand
            Dim cmd As New MySqlCommand(sql, conn)
            If trans IsNot Nothing Then cmd.Transaction = trans
            cmd.CommandTimeout = 0
            Return cmd
        End Function
    End Class
End Namespace

Namespace POSMySQL.POSGenSQLCommand
    Friend NotInheritable Class Placeholder
    End Class
End Namespace
