Imports System.IO
Imports POSMySQL.POSControl

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A fresh database built from db/schema.sql, with the host's settings loaded, for each test.</summary>
Public Class TestDb
    Implements IDisposable

    Public Const Server As String = "server=127.0.0.1;port=3306;user=pos;password=pos;SslMode=None;TreatTinyAsBoolean=false;ConvertZeroDateTime=true;CharSet=utf8mb4;Allow User Variables=true"
    ''' <summary>The test database's name: POS_TEST_DB, else posredeem_test.</summary>
    Public Shared ReadOnly Name As String = If(Environment.GetEnvironmentVariable("POS_TEST_DB"), "posredeem_test")
    Public ReadOnly Conn As MySqlConnection
    Public ReadOnly DbUtil As New CDBUtil

    Public Sub New()
        ' With the invariant culture, numbers and dates formatted into SQL text or parsed from it
        ' do not depend on the machine's locale.
        System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        ' Mono would scale the forms up by its default font's width (Windows scales them 1:1); AdjustForm does the screen scaling.
        Environment.SetEnvironmentVariable("MONO_MWF_SCALING", "disable")
        Using admin As New MySqlConnection(Server)
            admin.Open()
            ' Dropping and recreating gives every test a database holding only the schema; Name is
            ' joined in unquoted, so it must be a plain identifier.
            Call New MySqlCommand("DROP DATABASE IF EXISTS " & Name & "; CREATE DATABASE " & Name & " CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci", admin).ExecuteNonQuery()
        End Using
        ' Conn stays open for the test's lifetime and is shared by Exec, Table, Value and
        ' LoadSettings.
        Conn = New MySqlConnection(Server & ";database=" & Name)
        Conn.Open()
        ' RepoRoot returns Nothing when no solution file is found above the test binaries, and
        ' Path.Combine then throws, so tests must run from inside the repository.
        Dim script As New MySqlScript(Conn, File.ReadAllText(Path.Combine(RepoRoot(), "db", "schema.sql")))
        script.Execute()
        LoadSettings()
    End Sub

    ''' <summary>Loads the shop, computer and staff settings the way the host does.</summary>
    Public Sub LoadSettings()
        ' These calls fill static clsUtilData state shared by all tests, which is why test
        ' parallelization is disabled for the assembly.
        FrontUtil.clsUtilData.SetPOSMainProperty(DbUtil, Conn)
        FrontUtil.clsUtilData.SetPOSComputerPropertyAndPaymentAvailable(DbUtil, Conn, 1, 1)
        FrontUtil.clsUtilData.SetShopPropertyAndOperateTimeVAT(DbUtil, Conn, 1, 1)
        FrontUtil.clsUtilData.SetStaffDetail(DbUtil, Conn, 1)
        FrontUtil.clsUtilData.POSCurrentDate = Date.Today
    End Sub

    Public Sub Exec(ByVal sql As String)
        DbUtil.sqlExecute(sql, Conn)
    End Sub

    Public Function Table(ByVal sql As String) As DataTable
        Return DbUtil.List(sql, Conn)
    End Function

    Public Function Value(ByVal sql As String) As Object
        Dim dt As DataTable = Table(sql)
        ' An empty result gives Nothing; otherwise the first column of the first row comes back,
        ' DBNull included.
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)(0)
    End Function

    Public Shared Function RepoRoot() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up parent folders until one holds the solution file; at a drive root
        ' GetDirectoryName returns Nothing and the loop stops.
        While dir IsNot Nothing AndAlso Not File.Exists(Path.Combine(dir, "POSRedeemPoint.sln"))
            ' Trimming the trailing separator makes GetDirectoryName drop the last folder rather
            ' than only the separator.
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return dir
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the connection is closed; the database stays until the next constructor drops it.
        Conn.Dispose()
    End Sub
End Class
