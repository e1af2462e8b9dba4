' Stands in for the POS maker's FrontCenterObjectLib library (FrontObjLib, member/prepaid info classes, button
' colours, the member search and manual member-key dialogs), which can't be had. Head office lookups use the
' stand-in head office database named by ClspRoMiSeForWeb.CallWebservice.HQConnectionString ("" = none).
Imports POSMySQL.POSControl

Namespace FrontCenterObjectLib

    Public Class clsMemberInfo
        Public iMemberID As Integer
        Public szMemberCode As String = ""
        Public szMemberFullName As String = ""
    End Class

    Public Class clsPrepaidCardInfo
        Public iCardID As Integer
        Public iCardProductLevelID As Integer
        Public bOnline As Boolean
    End Class

    Public NotInheritable Class clsBtnColor
        Public Shared clDept As Color = Color.LightSteelBlue
        Public Shared clNormal As Color = SystemColors.Control
        Public Shared clItem As Color = Color.LightYellow
        Public Shared clActive As Color = Color.Orange
    End Class

    ' SQL with parameters and dialog layout shared by this file and POSAuthorizeAndMessageModule.vb.
    Friend NotInheritable Class UiSupport
        Friend Shared Function Query(ByVal conn As MySqlConnection, ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Return POSDBSQLFront.ParamSQL.List(conn, Nothing, sql, values)
        End Function

        Friend Shared Function Exec(ByVal conn As MySqlConnection, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Return POSDBSQLFront.ParamSQL.Execute(conn, Nothing, sql, values)
        End Function

        Friend Shared Function Text(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return CStr(value)
        End Function

        Friend Shared Function HQConnectionString() As String
            Return If(ClspRoMiSeForWeb.CallWebservice.HQConnectionString, "")
        End Function

        Friend Shared Sub SetupDialog(ByVal form As Form, ByVal caption As String, ByVal width As Integer, ByVal height As Integer)
            form.Text = caption
            form.FormBorderStyle = FormBorderStyle.FixedDialog
            form.StartPosition = FormStartPosition.CenterScreen
            form.MinimizeBox = False
            form.MaximizeBox = False
            form.ShowInTaskbar = False
            form.ClientSize = New Size(width, height)
        End Sub

        Friend Shared Sub AddField(ByVal form As Form, ByVal caption As String, ByVal box As TextBox, ByVal top As Integer)
            form.Controls.Add(New Label With {.Text = caption, .Location = New Point(12, top + 3), .Size = New Size(135, 20)})
            box.Location = New Point(150, top)
            box.Size = New Size(250, 23)
            form.Controls.Add(box)
        End Sub

        Friend Shared Function NewButton(ByVal name As String, ByVal caption As String, ByVal x As Integer, ByVal y As Integer) As Button
            Return New Button With {.Name = name, .Text = caption, .Location = New Point(x, y), .Size = New Size(90, 30)}
        End Function

        Friend Shared Function NewMessageLabel(ByVal top As Integer, ByVal width As Integer) As Label
            Return New Label With {.Name = "lblMessage", .Location = New Point(12, top), .Size = New Size(width - 24, 36), .ForeColor = Color.DarkRed}
        End Function
    End Class

    Public NotInheritable Class FrontObjLib

        Friend Shared Sub FillMember(ByVal row As DataRow, ByVal memberInfo As clsMemberInfo)
            memberInfo.iMemberID = CInt(row("MemberID"))
            memberInfo.szMemberCode = UiSupport.Text(row("MemberCode"))
            memberInfo.szMemberFullName = (UiSupport.Text(row("MemberFirstName")) & " " & UiSupport.Text(row("MemberLastName"))).Trim()
        End Sub

        ' Inserts or updates the local copy of a head office row, copying the columns both tables have.
        Private Shared Sub CopyRowToLocal(ByVal conn As MySqlConnection, ByVal table As String, ByVal row As DataRow)
            Dim localColumns As DataColumnCollection = UiSupport.Query(conn, "SELECT * FROM " & table & " LIMIT 0").Columns
            Dim names As New List(Of String)
            For Each col As DataColumn In row.Table.Columns
                If localColumns.Contains(col.ColumnName) Then names.Add(col.ColumnName)
            Next
            Dim sql As String = "INSERT INTO " & table & " (" & String.Join(", ", names.Select(Function(n) "`" & n & "`")) & ") VALUES (" &
                String.Join(", ", names.Select(Function(n, i) "@p" & i)) & ") ON DUPLICATE KEY UPDATE " &
                String.Join(", ", names.Select(Function(n) "`" & n & "` = VALUES(`" & n & "`)"))
            UiSupport.Exec(conn, sql, names.Select(Function(n) row(n)).ToArray())
        End Sub

        Public Shared Function GetMemberInfoFromMemberCode(ByVal conn As MySqlConnection, ByVal dbUtil As CDBUtil, ByVal memberCode As String, ByVal memberInfo As clsMemberInfo) As Boolean
            Try
                Dim dt As DataTable = UiSupport.Query(conn, "SELECT MemberID, MemberCode, MemberFirstName, MemberLastName FROM Members WHERE MemberCode = @p0 ORDER BY MemberID LIMIT 1", Trim(memberCode))
                If dt.Rows.Count = 0 Then Return False
                FillMember(dt.Rows(0), memberInfo)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ' With a head office database: read the member and its point summary there and upsert them into the local
        ' Members and RewardPointSummary tables. Without one: the local lookup. False when not found or the head
        ' office can't be reached.
        Public Shared Function GetMemberFromHqSetMemberLocal(ByVal conn As MySqlConnection, ByVal dbUtil As CDBUtil, ByVal shopID As Integer, ByVal memberCode As String, ByVal memberInfo As clsMemberInfo) As Boolean
            Dim hq As String = UiSupport.HQConnectionString()
            If hq = "" Then Return GetMemberInfoFromMemberCode(conn, dbUtil, memberCode, memberInfo)
            Try
                Dim dt, points As DataTable
                Using hqConn As New MySqlConnection(hq)
                    hqConn.Open()
                    dt = UiSupport.Query(hqConn, "SELECT * FROM Members WHERE MemberCode = @p0 ORDER BY MemberID LIMIT 1", Trim(memberCode))
                    points = UiSupport.Query(hqConn, "SELECT s.* FROM RewardPointSummary s INNER JOIN Members m ON m.MemberID = s.MemberID WHERE m.MemberCode = @p0 ORDER BY m.MemberID LIMIT 1", Trim(memberCode))
                End Using
                If dt.Rows.Count = 0 Then Return False
                CopyRowToLocal(conn, "Members", dt.Rows(0))
                If points.Rows.Count > 0 Then CopyRowToLocal(conn, "RewardPointSummary", points.Rows(0))
                FillMember(dt.Rows(0), memberInfo)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared Function GetPrepaidCardFromHqSetAtLocal(ByVal conn As MySqlConnection, ByVal dbUtil As CDBUtil, ByVal shopID As Integer, ByVal cardNo As String, ByVal currentDate As Date, ByVal prepaid As clsPrepaidCardInfo, ByRef isConnectHQ As Boolean) As Boolean
            Return GetPrepaidCard(conn, "CardNo = @p0 AND Deleted = 0", New Object() {Trim(cardNo)}, prepaid, isConnectHQ)
        End Function

        Public Shared Function GetPrepaidCardFromHqSetAtLocal_UseCardID(ByVal conn As MySqlConnection, ByVal dbUtil As CDBUtil, ByVal shopID As Integer, ByVal cardID As Integer, ByVal cardLevelID As Integer, ByVal currentDate As Date, ByVal prepaid As clsPrepaidCardInfo, ByRef isConnectHQ As Boolean) As Boolean
            Return GetPrepaidCard(conn, "CardID = @p0 AND ProductLevelID = @p1", New Object() {cardID, cardLevelID}, prepaid, isConnectHQ)
        End Function

        ' Without a head office database the local PrepaidCardInfo row is read; with one, the head office row
        ' is read and upserted locally. prepaid.iCardID = 0 when there is no such card. False on failure;
        ' isConnectHQ tells whether the head office (or, without one, the local database) was reached.
        Private Shared Function GetPrepaidCard(ByVal conn As MySqlConnection, ByVal where As String, ByVal values() As Object, ByVal prepaid As clsPrepaidCardInfo, ByRef isConnectHQ As Boolean) As Boolean
            Dim hq As String = UiSupport.HQConnectionString()
            Dim sql As String = "SELECT * FROM PrepaidCardInfo WHERE " & where & " ORDER BY ProductLevelID, CardID LIMIT 1"
            isConnectHQ = (hq = "")
            Try
                Dim dt As DataTable
                If hq = "" Then
                    dt = UiSupport.Query(conn, sql, values)
                Else
                    Using hqConn As New MySqlConnection(hq)
                        hqConn.Open()
                        isConnectHQ = True
                        dt = UiSupport.Query(hqConn, sql, values)
                    End Using
                    If dt.Rows.Count > 0 Then CopyRowToLocal(conn, "PrepaidCardInfo", dt.Rows(0))
                End If
                prepaid.iCardID = 0
                prepaid.iCardProductLevelID = 0
                prepaid.bOnline = True
                If dt.Rows.Count > 0 Then
                    prepaid.iCardID = CInt(dt.Rows(0)("CardID"))
                    prepaid.iCardProductLevelID = CInt(dt.Rows(0)("ProductLevelID"))
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ' Code 39 bar patterns (9 elements bar/space/bar..., 1 = wide) for the characters in Code39Chars.
        Private Const Code39Chars As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. *$/+%"
        Private Shared ReadOnly Code39Patterns As String() = {
            "000110100", "100100001", "001100001", "101100000", "000110001", "100110000", "001110000", "000100101", "100100100", "001100100",
            "100001001", "001001001", "101001000", "000011001", "100011000", "001011000", "000001101", "100001100", "001001100", "000011100",
            "100000011", "001000011", "101000010", "000010011", "100010010", "001010010", "000000111", "100000110", "001000110", "000010110",
            "110000001", "011000001", "111000000", "010010001", "110010000", "011010000", "010000101", "110000100", "011000100", "010010100",
            "010101000", "010100010", "010001010", "000101010"}

        ' Draws text as Code 39 bars (start/stop '*'; characters it can't encode are left out) at 203 dpi.
        Private Shared Function DrawCode39(ByVal text As String, ByVal narrow As Integer, ByVal height As Integer) As Image
            Dim data As String = "*"
            For Each ch As Char In If(text, "").ToUpperInvariant()
                If ch <> "*"c AndAlso Code39Chars.IndexOf(ch) >= 0 Then data &= ch
            Next
            data &= "*"
            Dim wide As Integer = narrow * 3
            Dim quiet As Integer = narrow * 10
            Dim width As Integer = quiet * 2
            For Each ch As Char In data
                For Each element As Char In Code39Patterns(Code39Chars.IndexOf(ch))
                    width += If(element = "1"c, wide, narrow)
                Next
                width += narrow
            Next
            Dim bmp As New Bitmap(width, height)
            bmp.SetResolution(203, 203)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Dim x As Integer = quiet
                For Each ch As Char In data
                    Dim pattern As String = Code39Patterns(Code39Chars.IndexOf(ch))
                    For k As Integer = 0 To pattern.Length - 1
                        Dim w As Integer = If(pattern(k) = "1"c, wide, narrow)
                        If k Mod 2 = 0 Then g.FillRectangle(Brushes.Black, x, 0, w, height)
                        x += w
                    Next
                    x += narrow
                Next
            End Using
            Return bmp
        End Function

        Public Shared Function GetImageBarCodeFromText(ByVal text As String) As System.Drawing.Image
            Return DrawCode39(text, 2, 80)
        End Function

        Public Shared Function GetImageTiffBarCodeFromText(ByVal text As String) As System.Drawing.Image
            Return DrawCode39(text, 1, 80)
        End Function

        ' The server part of the head office connection string, or "" when there is none.
        Public Shared Function GetIPServerHQ(ByVal conn As MySqlConnection, ByVal dbUtil As CDBUtil) As String
            Dim hq As String = UiSupport.HQConnectionString()
            If hq = "" Then Return ""
            Try
                Return New MySqlConnectionStringBuilder(hq).Server
            Catch ex As Exception
                Return ""
            End Try
        End Function
    End Class

    ' Search dialog: txtSearch + btnSearch list the members whose code or name contains the text in lvMember;
    ' btnOK (or a double click) returns the selected one in xOutMemberInfo with DialogResult OK; btnCancel cancels.
    Public Class FormSearchMember
        Inherits Form

        Public xOutMemberInfo As New clsMemberInfo
        Private ReadOnly _conn As MySqlConnection
        Private ReadOnly txtSearch As New TextBox With {.Name = "txtSearch"}
        Private ReadOnly btnSearch As Button = UiSupport.NewButton("btnSearch", "Search", 410, 10)
        Private ReadOnly lvMember As New ListView With {.Name = "lvMember", .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Location = New Point(12, 48), .Size = New Size(496, 270)}
        Private ReadOnly lblMessage As Label = UiSupport.NewMessageLabel(324, 520)
        Private ReadOnly btnOK As Button = UiSupport.NewButton("btnOK", "OK", 320, 364)
        Private ReadOnly btnCancel As Button = UiSupport.NewButton("btnCancel", "Cancel", 418, 364)

        Public Sub New(ByVal conn As MySqlConnection, ByVal dbUtil As CDBUtil, ByVal shopID As Integer, ByVal flag As Boolean)
            _conn = conn
            UiSupport.SetupDialog(Me, "Search Member", 520, 406)
            UiSupport.AddField(Me, "Member code / name", txtSearch, 14)
            txtSearch.Width = 250
            lvMember.Columns.Add("Member Code", 150)
            lvMember.Columns.Add("Member Name", 320)
            btnCancel.DialogResult = DialogResult.Cancel
            Controls.AddRange(New Control() {btnSearch, lvMember, lblMessage, btnOK, btnCancel})
            AcceptButton = btnSearch
            CancelButton = btnCancel
            AddHandler btnSearch.Click, AddressOf SearchClick
            AddHandler btnOK.Click, AddressOf OKClick
            AddHandler lvMember.DoubleClick, AddressOf OKClick
        End Sub

        Private Sub SearchClick(ByVal sender As Object, ByVal e As EventArgs)
            lvMember.Items.Clear()
            lblMessage.Text = ""
            Try
                Dim dt As DataTable = UiSupport.Query(_conn, "SELECT MemberID, MemberCode, MemberFirstName, MemberLastName FROM Members " &
                    "WHERE MemberCode LIKE @p0 OR MemberFirstName LIKE @p0 OR MemberLastName LIKE @p0 OR CONCAT(MemberFirstName, ' ', MemberLastName) LIKE @p0 " &
                    "ORDER BY MemberCode LIMIT 500", "%" & txtSearch.Text.Trim() & "%")
                For Each row As DataRow In dt.Rows
                    Dim info As New clsMemberInfo
                    FrontObjLib.FillMember(row, info)
                    Dim item As New ListViewItem(info.szMemberCode)
                    item.SubItems.Add(info.szMemberFullName)
                    item.Tag = info
                    lvMember.Items.Add(item)
                Next
                If lvMember.Items.Count = 0 Then
                    lblMessage.Text = "No member found."
                Else
                    lvMember.Items(0).Selected = True
                End If
            Catch ex As Exception
                lblMessage.Text = ex.Message
            End Try
        End Sub

        Private Sub OKClick(ByVal sender As Object, ByVal e As EventArgs)
            If lvMember.SelectedItems.Count = 0 Then
                lblMessage.Text = "Please select a member."
                Return
            End If
            xOutMemberInfo = CType(lvMember.SelectedItems(0).Tag, clsMemberInfo)
            DialogResult = DialogResult.OK
        End Sub
    End Class

    ' Manual member entry allowed by a staff: txtMemberCode, txtStaffCode + txtPassword (checked against Staffs),
    ' txtReason. btnOK sets xOutMemberInfo, iSearchStaffID, szSearchReason and closes with OK; btnCancel cancels.
    ' The member is looked up like GetMemberFromHqSetMemberLocal (head office when one is set).
    Public Class FormPermissionKeyMember
        Inherits Form

        Public xOutMemberInfo As New clsMemberInfo
        Public iSearchStaffID As Integer
        Public szSearchReason As String = ""
        Private ReadOnly _conn As MySqlConnection
        Private ReadOnly _dbUtil As CDBUtil
        Private ReadOnly _shopID As Integer
        Private ReadOnly txtMemberCode As New TextBox With {.Name = "txtMemberCode"}
        Private ReadOnly txtStaffCode As New TextBox With {.Name = "txtStaffCode"}
        Private ReadOnly txtPassword As New TextBox With {.Name = "txtPassword", .UseSystemPasswordChar = True}
        Private ReadOnly txtReason As New TextBox With {.Name = "txtReason"}
        Private ReadOnly lblMessage As Label = UiSupport.NewMessageLabel(148, 420)
        Private ReadOnly btnOK As Button = UiSupport.NewButton("btnOK", "OK", 214, 190)
        Private ReadOnly btnCancel As Button = UiSupport.NewButton("btnCancel", "Cancel", 312, 190)

        Public Sub New(ByVal conn As MySqlConnection, ByVal dbUtil As CDBUtil, ByVal shopID As Integer, ByVal computerID As Integer, ByVal flag As Boolean, ByVal ipHQ As String)
            _conn = conn
            _dbUtil = dbUtil
            _shopID = shopID
            UiSupport.SetupDialog(Me, "Key In Member", 420, 232)
            UiSupport.AddField(Me, "Member code", txtMemberCode, 12)
            UiSupport.AddField(Me, "Staff code", txtStaffCode, 46)
            UiSupport.AddField(Me, "Staff password", txtPassword, 80)
            UiSupport.AddField(Me, "Reason", txtReason, 114)
            btnCancel.DialogResult = DialogResult.Cancel
            Controls.AddRange(New Control() {lblMessage, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
            AddHandler btnOK.Click, AddressOf OKClick
        End Sub

        Private Sub OKClick(ByVal sender As Object, ByVal e As EventArgs)
            Try
                If txtMemberCode.Text.Trim() = "" Then
                    lblMessage.Text = "Please enter the member code."
                    Return
                End If
                Dim member As New clsMemberInfo
                If Not FrontObjLib.GetMemberFromHqSetMemberLocal(_conn, _dbUtil, _shopID, txtMemberCode.Text.Trim(), member) Then
                    lblMessage.Text = "Member not found."
                    Return
                End If
                Dim staff As DataTable = UiSupport.Query(_conn, "SELECT StaffID FROM Staffs WHERE StaffCode = @p0 AND StaffPassword = @p1 AND Deleted = 0 LIMIT 1", txtStaffCode.Text.Trim(), txtPassword.Text)
                If staff.Rows.Count = 0 Then
                    lblMessage.Text = "Invalid staff code or password."
                    Return
                End If
                xOutMemberInfo = member
                iSearchStaffID = CInt(staff.Rows(0)("StaffID"))
                szSearchReason = txtReason.Text.Trim()
                DialogResult = DialogResult.OK
            Catch ex As Exception
                lblMessage.Text = ex.Message
            End Try
        End Sub
    End Class

End Namespace
