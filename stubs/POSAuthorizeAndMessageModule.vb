' Stands in for the POS maker's POSAuthorizeAndMessageModule library (POSFrontAuthorizeAndMessage), which can't be had.
' Messages and confirmations are real modal forms; staff authorisation reads Staffs and StaffPermission and,
' when the given staff lacks the right, asks another staff's code and password in a modal form.
' Nothing here throws. Control names (for scripted runs): message form lblMessage, btnOK / btnYes, btnNo;
' authorise form txtStaffCode, txtPassword, txtNote (only when a note is required), lblMessage, btnOK, btnCancel.
Imports POSMySQL.POSControl
Imports POSTypeClass
Imports FrontCenterObjectLib

Namespace POSAuthorizeAndMessageModule

    Public NotInheritable Class POSFrontAuthorizeAndMessage
        ' A member code entered within this time after the first key is taken as swiped, not typed.
        Private Const SwipeMilliseconds As Integer = 1000

        Public Shared Sub MessageDialog(ByVal text As String, ByVal caption As String, ByVal icon As MessageBoxIcon)
            Try
                Using f As New MessageForm(text, caption, icon, False)
                    f.ShowDialog()
                End Using
            Catch ex As Exception
            End Try
        End Sub

        Public Shared Function ConfirmDialog(ByVal text As String, ByVal caption As String) As DialogResult
            Try
                Using f As New MessageForm(text, caption, MessageBoxIcon.Question, True)
                    If f.ShowDialog() = DialogResult.Yes Then Return DialogResult.Yes
                End Using
            Catch ex As Exception
            End Try
            Return DialogResult.No
        End Function

        Public Shared Function CheckLockKeyInputMemberTime(ByVal startTime As Date) As Boolean
            Return (Date.Now - startTime).TotalMilliseconds < SwipeMilliseconds
        End Function

        ' permissionCode is looked up in StaffPermission. askOtherStaff: ask another staff when staffID lacks it.
        ' requireNote: the authoriser must type a note (ReasonText). mode is not used.
        Public Shared Function AuthorizeStaffPermission(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal staffID As Integer, ByVal permissionCode As String,
                                                        ByVal askOtherStaff As Boolean, ByVal requireNote As Boolean, ByVal mode As Integer) As Data_POSAuthorize
            Return Authorize(conn, staffID, permissionCode, askOtherStaff, requireNote,
                             "Enter the code and password of a staff allowed to do this.", "Invalid staff code or password.", "This staff is not allowed to do this.", False)
        End Function

        ' flag1 = ask another staff when staffID lacks the right (otherwise noRightText is shown and -1 returned);
        ' flag2, flag3 and mode are not used.
        Public Shared Function StaffAutorizeThisFunction(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal staffID As Integer, ByVal functionCode As String,
                                                         ByVal noRightText As String, ByVal failText As String, ByVal flag1 As Boolean, ByVal flag2 As Boolean,
                                                         ByVal flag3 As Boolean, ByVal mode As Integer) As Data_POSAuthorize
            Return Authorize(conn, staffID, functionCode, flag1, False, noRightText, failText, noRightText, True)
        End Function

        Private Shared Function Authorize(ByVal conn As MySqlConnection, ByVal staffID As Integer, ByVal permission As String, ByVal askOther As Boolean,
                                          ByVal requireNote As Boolean, ByVal prompt As String, ByVal failText As String, ByVal noRightText As String,
                                          ByVal showRefusal As Boolean) As Data_POSAuthorize
            Try
                If Not requireNote Then
                    Dim staff As DataRow = FindStaff(conn, "StaffID = @p0", staffID)
                    If staff IsNot Nothing AndAlso HasPermission(conn, staffID, permission) Then Return NewResult(staff, "")
                End If
                If Not askOther Then
                    If showRefusal Then MessageDialog(noRightText, "", MessageBoxIcon.Exclamation)
                    Return Refused()
                End If
                Using f As New AuthorizeForm(conn, permission, requireNote, prompt, failText, noRightText)
                    If f.ShowDialog() = DialogResult.OK AndAlso f.Result IsNot Nothing Then Return f.Result
                End Using
            Catch ex As Exception
                MessageDialog(ex.Message, "Authorize", MessageBoxIcon.Error)
            End Try
            Return Refused()
        End Function

        Private Shared Function Refused() As Data_POSAuthorize
            Dim result As New Data_POSAuthorize
            result.AuthorizeStaffID = -1
            Return result
        End Function

        Friend Shared Function FindStaff(ByVal conn As MySqlConnection, ByVal where As String, ByVal ParamArray values() As Object) As DataRow
            Dim dt As DataTable = UiSupport.Query(conn, "SELECT StaffID, StaffCode, StaffFirstName, StaffLastName FROM Staffs WHERE Deleted = 0 AND " & where & " LIMIT 1", values)
            If dt.Rows.Count = 0 Then Return Nothing
            Return dt.Rows(0)
        End Function

        Friend Shared Function HasPermission(ByVal conn As MySqlConnection, ByVal staffID As Integer, ByVal permission As String) As Boolean
            Dim dt As DataTable = UiSupport.Query(conn, "SELECT COUNT(*) FROM StaffPermission WHERE StaffID = @p0 AND PermissionCode = @p1", staffID, If(permission, ""))
            Return CInt(dt.Rows(0)(0)) > 0
        End Function

        Friend Shared Function NewResult(ByVal staff As DataRow, ByVal note As String) As Data_POSAuthorize
            Dim result As New Data_POSAuthorize
            result.AuthorizeStaffID = CInt(staff("StaffID"))
            result.AuthorizeStaffCode = UiSupport.Text(staff("StaffCode"))
            result.AuthorizeStaffFirstName = UiSupport.Text(staff("StaffFirstName"))
            result.AuthorizeStaffLastName = UiSupport.Text(staff("StaffLastName"))
            result.ReasonID = ""
            result.ReasonText = If(note, "")
            Return result
        End Function
    End Class

    ' Modal message: lblMessage, an icon, and btnOK (message) or btnYes / btnNo (confirmation).
    Friend Class MessageForm
        Inherits Form

        Public Sub New(ByVal text As String, ByVal caption As String, ByVal icon As MessageBoxIcon, ByVal confirm As Boolean)
            Dim left As Integer = 12
            Dim sysIcon As System.Drawing.Icon = IconFor(icon)
            If sysIcon IsNot Nothing Then
                Controls.Add(New PictureBox With {.Name = "picIcon", .Image = sysIcon.ToBitmap(), .Location = New Point(12, 12), .Size = New Size(32, 32)})
                left = 56
            End If
            Dim lbl As New Label With {.Name = "lblMessage", .Text = If(text, ""), .Location = New Point(left, 12)}
            Dim textSize As Size = TextRenderer.MeasureText(lbl.Text, lbl.Font, New Size(396, 0), TextFormatFlags.WordBreak)
            lbl.Size = New Size(400, Math.Max(32, textSize.Height + 6))
            Controls.Add(lbl)
            Dim buttonTop As Integer = 12 + lbl.Height + 16
            UiSupport.SetupDialog(Me, If(caption, ""), left + 412, buttonTop + 42)
            If confirm Then
                Dim btnYes As Button = UiSupport.NewButton("btnYes", "Yes", ClientSize.Width - 200, buttonTop)
                Dim btnNo As Button = UiSupport.NewButton("btnNo", "No", ClientSize.Width - 102, buttonTop)
                btnYes.DialogResult = DialogResult.Yes
                btnNo.DialogResult = DialogResult.No
                Controls.AddRange(New Control() {btnYes, btnNo})
                AcceptButton = btnYes
                CancelButton = btnNo
            Else
                Dim btnOK As Button = UiSupport.NewButton("btnOK", "OK", ClientSize.Width - 102, buttonTop)
                btnOK.DialogResult = DialogResult.OK
                Controls.Add(btnOK)
                AcceptButton = btnOK
                CancelButton = btnOK
            End If
        End Sub

        Private Shared Function IconFor(ByVal icon As MessageBoxIcon) As System.Drawing.Icon
            Select Case icon
                Case MessageBoxIcon.Error
                    Return SystemIcons.Error
                Case MessageBoxIcon.Exclamation
                    Return SystemIcons.Warning
                Case MessageBoxIcon.Information
                    Return SystemIcons.Information
                Case MessageBoxIcon.Question
                    Return SystemIcons.Question
                Case Else
                    Return Nothing
            End Select
        End Function
    End Class

    ' Asks an authorising staff's code and password (and a note when required); btnOK checks them against
    ' Staffs and StaffPermission and closes with OK and Result set, otherwise shows why in lblMessage.
    Friend Class AuthorizeForm
        Inherits Form

        Friend Result As Data_POSAuthorize
        Private ReadOnly _conn As MySqlConnection
        Private ReadOnly _permission As String
        Private ReadOnly _requireNote As Boolean
        Private ReadOnly _failText As String
        Private ReadOnly _noRightText As String
        Private ReadOnly txtStaffCode As New TextBox With {.Name = "txtStaffCode"}
        Private ReadOnly txtPassword As New TextBox With {.Name = "txtPassword", .UseSystemPasswordChar = True}
        Private ReadOnly txtNote As New TextBox With {.Name = "txtNote"}
        Private ReadOnly lblMessage As Label

        Public Sub New(ByVal conn As MySqlConnection, ByVal permission As String, ByVal requireNote As Boolean, ByVal prompt As String, ByVal failText As String, ByVal noRightText As String)
            _conn = conn
            _permission = permission
            _requireNote = requireNote
            _failText = If(String.IsNullOrEmpty(failText), "Invalid staff code or password.", failText)
            _noRightText = If(String.IsNullOrEmpty(noRightText), "This staff is not allowed to do this.", noRightText)
            Dim top As Integer = 60
            UiSupport.SetupDialog(Me, "Authorize", 420, 10)
            lblMessage = UiSupport.NewMessageLabel(12, 420)
            lblMessage.Text = If(prompt, "")
            Controls.Add(lblMessage)
            UiSupport.AddField(Me, "Staff code", txtStaffCode, top)
            UiSupport.AddField(Me, "Password", txtPassword, top + 34)
            top += 68
            If requireNote Then
                UiSupport.AddField(Me, "Note", txtNote, top)
                top += 34
            End If
            Dim btnOK As Button = UiSupport.NewButton("btnOK", "OK", 214, top + 8)
            Dim btnCancel As Button = UiSupport.NewButton("btnCancel", "Cancel", 312, top + 8)
            btnCancel.DialogResult = DialogResult.Cancel
            Controls.AddRange(New Control() {btnOK, btnCancel})
            ClientSize = New Size(420, top + 50)
            AcceptButton = btnOK
            CancelButton = btnCancel
            AddHandler btnOK.Click, AddressOf OKClick
        End Sub

        Private Sub OKClick(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Dim staff As DataRow = POSFrontAuthorizeAndMessage.FindStaff(_conn, "StaffCode = @p0 AND StaffPassword = @p1", txtStaffCode.Text.Trim(), txtPassword.Text)
                If staff Is Nothing Then
                    lblMessage.Text = _failText
                    Return
                End If
                If Not POSFrontAuthorizeAndMessage.HasPermission(_conn, CInt(staff("StaffID")), _permission) Then
                    lblMessage.Text = _noRightText
                    Return
                End If
                If _requireNote AndAlso txtNote.Text.Trim() = "" Then
                    lblMessage.Text = "Please enter a note."
                    Return
                End If
                Result = POSFrontAuthorizeAndMessage.NewResult(staff, If(_requireNote, txtNote.Text.Trim(), ""))
                DialogResult = DialogResult.OK
            Catch ex As Exception
                lblMessage.Text = ex.Message
            End Try
        End Sub
    End Class

End Namespace
