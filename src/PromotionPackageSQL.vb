' Gathers the header, component and detail rows of the given member promotion packages not yet
' exported to HQ into one DataSet, and one filter is reused by all three queries.
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Friend Class PromotionPackageSQL

    ''' <summary>
    ''' โปรโมชั่นและผลัดสิทธิ์
    ''' </summary>
    Public Overloads Shared Function GetMemberPromotionPackageDataSetForSendDataToHQ(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal packageID() As String) As DataSet
        Dim sql, whereClause As String
        Dim dt As DataTable
        Dim dataSet As New DataSet
        Dim i As Integer

        ''Array in SQL Statement where clause
        If packageID.Length = 1 Then
            ' A single ID is matched by equality and more IDs build an IN list. The array must
            ' hold at least one ID, since Mid throws on a negative length.
            whereClause = "pp.PackageID = '" & MySqlHelper.EscapeString(packageID(0)) & "' "
        Else
            whereClause = ""
            For i = 0 To packageID.Length - 1
                whereClause = whereClause & "'" & MySqlHelper.EscapeString(packageID(i)) & "', "
            Next
            ' Mid drops the trailing ", ": IDs A and B give "'A', 'B', ", which becomes
            ' "pp.PackageID IN ('A', 'B') ".
            whereClause = "pp.PackageID IN (" & Mid(whereClause, 1, Len(whereClause) - 2) & ") "
        End If

        sql = "Select pp.* " & _
                    "From MemberPromotionPackage pp Where " & whereClause & " AND pp.AlreadyExportToHQ = 0 " & _
                            "Order By pp.PackageID "
        dt = dbUtil.List(sql, objCnn)
        If dt.Rows.Count Then
            dt.TableName = "MemberPromotionPackage"
            dataSet.Tables.Add(dt)

            ' Runs only when header rows exist, and its table is added even when empty.
            sql = "Select pc.* " & _
                        "From MemberPromotionPackage pp, MemberPromotionPackageComponent pc " & _
                        "Where " & whereClause & " AND pp.AlreadyExportToHQ = 0 AND pp.PackageID = pc.PackageID " & _
                        "Order By pc.PackageID "
            dt = dbUtil.List(sql, objCnn)
            dt.TableName = "MemberPromotionPackageComponent"
            dataSet.Tables.Add(dt)
        End If

        ' The detail table is also aliased pp so the shared filter fits it, and this query runs
        ' whatever the header result was.
        sql = "Select pp.* " & _
                    "From MemberPromotionPackageDetail pp Where " & whereClause & " AND pp.AlreadyExportToHQ = 0 " & _
                            "Order By pp.PackageID, pp.DetailID "
        dt = dbUtil.List(sql, objCnn)
        If dt.Rows.Count Then
            dt.TableName = "MemberPromotionPackageDetail"
            dataSet.Tables.Add(dt)
        End If
        Return dataSet
    End Function

End Class
