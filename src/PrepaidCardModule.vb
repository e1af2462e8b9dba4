' Looks up prepaid cards, records topups, checks and reverses card activity when a receipt or a
' prepaid payment is voided, and guards which payments and members a topup sale allows. When
' POSPrepaidFeatureType is 2, a card is first fetched through the FrontObjLib HQ helpers into the
' local tables; otherwise it is read straight from the local tables. Either way the local row then
' becomes a PrepaidCardAmount_Data through InsertPrepaidCardData. A topup goes through two steps:
' TopupPrepaidWhenAddProduct records a pending row per order line, then FinailizeTopupPrepaidCard
' turns those rows into card balances and history inside the caller's transaction. History changes
' can then be pushed to HQ through the ClsWebService senders at the end.
Imports POSRedeemPoint.ClassGlobalVariable
Imports POSTypeClass
Imports FrontCenterObjectLib.FrontObjLib
Imports FrontUtil
Imports FrontUtil.clsUtilData
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports pRoMiSeUtil.pRoMiSeUtil
Imports ClspRoMiSeForWeb
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Module PrepaidCardModule

    Friend Function SearchPrepaidCardDataTableFromCardNo(ByVal clsVariable As ClassGlobalVariable, ByVal cardNo As String, ByRef prepaidInfo As PrepaidCardAmount_Data, _
                                                         ByRef canConnectToHQ As Boolean, ByRef resultText As String) As Boolean

        'Purpose   :   - ค้นหาข้อมูลผู้ใช้บัตรจากระบบ local  
        '                      -  ค้นหจาก Database Local แล้วดู Online Status ว่าตอน Insert Data ว่า Connect to Webservice HQ ได้หรือไม่ ถ้าไม่ ก็แสดงข้อมูลจาก Local
        '                      -  ถ้า Local ไม่มี ก็ตรวจสอบกับ HQ ก่อน แล้วก็เก็บข้อมูลลง Local
        '                          - ถ้าไม่พบในระบบของ HQ เลย ก็ Insert ค่าใน Local โดย CardID = 0, Levl = ShopID
        '                          - ถ้าพบ ก็ Insert ค่า 
        '         -  ค้นหาจาก HQ (กรณี ระบบปกติ)
        '         -  Copy ข้อมูลที่ค้นหาลง DataBase Local
        '         -  แล้วดึงข้อมูลที่อยูใน Local แสดงอีกครั้ง

        Dim dtPrepaidResult As DataTable
        ' Filled by the HQ helper through its ByRef argument and copied to canConnectToHQ on every
        ' path of the web-service branch, including the failure return.
        Dim isConnectHQ As Boolean

        If POSPrepaidFeatureType = 2 Then       'Call Web Service

            Dim objPrepaid As New FrontCenterObjectLib.clsPrepaidCardInfo
            If GetPrepaidCardFromHqSetAtLocal(clsVariable.POSConn, clsVariable.POSDBUtil, POSShopID, cardNo, POSCurrentDate, objPrepaid, isConnectHQ) = False Then
                canConnectToHQ = isConnectHQ
                Return False
            End If

            If objPrepaid.iCardID = 0 Then   'Not Found
                dtPrepaidResult = New DataTable
            Else
                ' A card HQ could not confirm online is flagged OnlineStatus 0 locally, so
                ' InsertPrepaidCardData later reads its balance as 0 rather than trusting a stale
                ' local amount.
                If objPrepaid.bOnline = False Then

                    PrepaidCardSQL.SetOnlineStatusInPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, objPrepaid.iCardID, objPrepaid.iCardProductLevelID, 0)
                End If
                ' The local table is read again after the HQ copy, so the result always comes from
                ' the local database whichever branch ran.
                dtPrepaidResult = PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, objPrepaid.iCardID, objPrepaid.iCardProductLevelID)
            End If
            canConnectToHQ = isConnectHQ

        Else        'For Credit Platform
            ' In the local branch HQ is treated as reachable, so the card's stored balance is
            ' reported unchanged.
            canConnectToHQ = True

            dtPrepaidResult = PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, cardNo)

        End If

        ' All validation (not found, expired, inactive) is shared with
        ' GetPrepaidCardDataTableFromCardID through this call.
        Return ProcessResultFromGetPrepaidData(clsVariable, dtPrepaidResult, prepaidInfo, canConnectToHQ, resultText)

    End Function

    ''' <summary>
    ''' Same flow as SearchPrepaidCardDataTableFromCardNo, but the card is keyed by CardID plus
    ''' CardProductLevelID instead of the card number, for both the HQ helper and the local query.
    ''' </summary>
    Friend Function GetPrepaidCardDataTableFromCardID(ByVal clsVariable As ClassGlobalVariable, ByVal cardID As Integer, ByVal cardProductLevelID As Integer, _
                                                      ByRef prepaidInfo As PrepaidCardAmount_Data, ByRef canConnectToHQ As Boolean, ByRef resultText As String) As Boolean

        'Purpose   :   - ค้นหาข้อมูลผู้ใช้บัตรจากระบบ local 
        '                      -  ค้นหจาก Database Local แล้วดู Online Status ว่าตอน Insert Data ว่า Connect to Webservice HQ ได้หรือไม่ ถ้าไม่ ก็ค้นหาจาก HQ ต่อ
        '                      -  ถ้า Local ไม่มี ก็ตรวจสอบกับ HQ ก่อน แล้วก็เก็บข้อมูลลง Local
        '                          - ถ้าไม่พบในระบบของ HQ เลย ก็ Insert ค่าใน Local โดย CardID = 0, Levl = ShopID
        '                          - ถ้าพบ ก็ Insert ค่า 
        '         -  ค้นหาจาก HQ (กรณี ระบบปกติ)
        '         -  Copy ข้อมูลที่ค้นหาลง DataBase Local
        '         -  แล้วดึงข้อมูลที่อยูใน Local แสดงอีกครั้ง

        Dim dtPrepaidResult As DataTable
        ' Set by GetPrepaidCardFromHqSetAtLocal_UseCardID and passed back to the caller even when
        ' that call fails.
        Dim isConnectHQ As Boolean

        If POSPrepaidFeatureType = 2 Then       'Call Web Service


            Dim objPrepaid As New FrontCenterObjectLib.clsPrepaidCardInfo
            If FrontCenterObjectLib.FrontObjLib.GetPrepaidCardFromHqSetAtLocal_UseCardID(clsVariable.POSConn, clsVariable.POSDBUtil, POSShopID, _
                                                cardID, cardProductLevelID, POSCurrentDate, objPrepaid, isConnectHQ) = False Then
                canConnectToHQ = isConnectHQ
                Return False
            End If

            If objPrepaid.iCardID = 0 Then
                dtPrepaidResult = New DataTable
            Else

                ' Same offline marking as in the card-number search, so the balance is shown as 0
                ' when HQ did not confirm the card.
                If objPrepaid.bOnline = False Then

                    PrepaidCardSQL.SetOnlineStatusInPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, objPrepaid.iCardID, objPrepaid.iCardProductLevelID, 0)
                End If
                dtPrepaidResult = PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, objPrepaid.iCardID, objPrepaid.iCardProductLevelID)
            End If
            canConnectToHQ = isConnectHQ


        Else        'For Credit Platform
            canConnectToHQ = True
            ' Local lookup by the two-part key; an empty table ends up as the not-found case in
            ' ProcessResultFromGetPrepaidData.
            dtPrepaidResult = PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, cardID, cardProductLevelID)

        End If

        Return ProcessResultFromGetPrepaidData(clsVariable, dtPrepaidResult, prepaidInfo, canConnectToHQ, resultText)

    End Function

    ''' <summary>
    ''' Turns the looked-up table into prepaidInfo and decides usability in a fixed order: not
    ''' found, then expired, then inactive. prepaidInfo is filled even when False is returned, so
    ''' callers can still show the card. The canConnectToHQ argument is passed through unchanged.
    ''' </summary>
    Private Function ProcessResultFromGetPrepaidData(ByVal clsVariable As ClassGlobalVariable, ByVal dtPrepaidResult As DataTable, ByRef prepaidInfo As PrepaidCardAmount_Data, _
                                                     ByRef canConnectToHQ As Boolean, ByRef resultText As String) As Boolean

        prepaidInfo = New PrepaidCardAmount_Data

        If dtPrepaidResult.Rows.Count = 0 Then
            resultText = POSLanguageFunction.GetLanguageText(63, 1, "ไม่พบ Prepaid หมายเลขนี้")
            ' For an empty table this yields the placeholder card with CardID and ProductLevelID
            ' of -1.
            prepaidInfo = InsertPrepaidCardData(clsVariable, dtPrepaidResult)

            Return False
        End If

        prepaidInfo = InsertPrepaidCardData(clsVariable, dtPrepaidResult)

        ' #12:00:00 AM# is the Date default, used here to mean no expiry date, so a card with a
        ' NULL ExpireDate never counts as expired.
        If prepaidInfo.CardExpireDate < POSCurrentDate And prepaidInfo.CardExpireDate <> #12:00:00 AM# Then
            resultText = POSLanguageFunction.GetLanguageText(63, 2, "Prepaid นี้หมดอายุตั้งแต่วันที่") & " " & Format(prepaidInfo.CardExpireDate, StringFormat_Date)
            Return False
        End If

        ' Checked only after the expiry test, so an expired inactive card reports the expiry
        ' message.
        If prepaidInfo.CardActivate = False Then

            resultText = POSLanguageFunction.GetLanguageText(63, 3, "Prepaid นี้ไม่อยู่ในสถานะใช้งานได้แล้ว")
            Return False
        End If

        resultText = ""
        Return True
    End Function

    ''' <summary>
    ''' Checks only the first row of dtPrepaid. The card is refused when the table is empty, when
    ''' ExpireDate is earlier than the transaction's SaleDate, or when CurrentAmountMoney is zero or
    ''' less. A NULL ExpireDate skips the expiry test.
    ''' </summary>
    Friend Function CheckPrepaidCardInfoFromDataTableForKDSTransaction(ByVal clsVariable As ClassGlobalVariable, ByVal transDetail As Data_TransactionDetail, _
                                                                     ByVal dtPrepaid As DataTable, ByRef resultText As String) As Boolean
        'Purpose : ตรวจ status ของบัตร prepaid 
        '               - ว่าหมดอายุแล้ว
        '               - มีเงินเหลืออยู่หรือไม่

        If dtPrepaid.Rows.Count = 0 Then
            resultText = POSLanguageFunction.GetLanguageText(17, 10, "ไม่พบบัตร Prepaid ของสมาชิกท่านนี้ในฐานข้อมูล")
            Return False
        End If

        If IsDBNull(dtPrepaid.Rows(0).Item("ExpireDate")) = False Then
            If dtPrepaid.Rows(0).Item("ExpireDate") < transDetail.SaleDate Then
                resultText = POSLanguageFunction.GetLanguageText(17, 11, "Prepaid ใบนี้หมดอายุแล้วตั้งแต่วันที่ ") & _
                                                    FormatDateTimeForDisplay(CDate(dtPrepaid.Rows(0).Item("ExpireDate")), StringFormat_Date, CurrentCultureString)
                Return False
            End If
        End If

        ' A balance of exactly 0 is refused as well as a negative one.
        If dtPrepaid.Rows(0).Item("CurrentAmountMoney") <= 0 Then
            resultText = POSLanguageFunction.GetLanguageText(17, 12, "ไม่มีเงินเหลืออยู่ในบัตรใบนี้แล้ว กรุณาเปลี่ยนบัตรใบใหม่ด้วย")
            Return False
        End If

        resultText = ""
        Return True

    End Function

    ''' <summary>
    ''' Builds the card object from the first row of the table and looks up the member's code and
    ''' names when MemberID is not 0. It decides whether HQ was reachable for this card. This method
    ''' writes into the caller's table: when the card counts as offline it sets CurrentAmountMoney
    ''' in that row to 0. Callers that need the stored balance must read it before calling, as
    ''' VoidTransactionForPrepaidTopupOrPayment does.
    ''' </summary>
    Friend Function InsertPrepaidCardData(ByVal clsVariable As ClassGlobalVariable, ByVal dtPrepaidCardInfo As DataTable) As PrepaidCardAmount_Data
        'Purpose    :   สร้าง PrepaidCardAmount object โดยรับค่า Prepaid จาก Datatable

        If dtPrepaidCardInfo.Rows.Count = 0 Then
            ' Placeholder for a missing card: CardID -1, level -1, member 0, empty texts,
            ' inactive, no expiry, zero amounts, offline.
            Return PrepaidCardAmount_Data.NewPrepaidAmount(-1, -1, 0, "", "", "", "", 0, #12:00:00 AM#, 0, 0, False)
        End If

        Dim memberCode As String = ""
        Dim memberFName As String = ""
        Dim memberLName As String = ""
        Dim cardExpire As Date
        Dim canConnectToHQ As Boolean


        If dtPrepaidCardInfo.Rows(0).Item("MemberID") <> 0 Then
            Dim dtCardMember As DataTable = POSDBSQLFront.POSMemberStaff.GetMemberDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dtPrepaidCardInfo.Rows(0).Item("MemberID"))
            If dtCardMember.Rows.Count <> 0 Then

                ' NULL member fields are replaced with empty strings in the member table before
                ' the assignments below, so the String conversions cannot fail on DBNull.
                If IsDBNull(dtCardMember.Rows(0).Item("MemberCode")) = True Then dtCardMember.Rows(0).Item("MemberCode") = ""
                If IsDBNull(dtCardMember.Rows(0).Item("MemberFirstName")) = True Then dtCardMember.Rows(0).Item("MemberFirstName") = ""
                If IsDBNull(dtCardMember.Rows(0).Item("MemberLastName")) = True Then dtCardMember.Rows(0).Item("MemberLastName") = ""

                memberCode = dtCardMember.Rows(0).Item("MemberCode")
                memberFName = dtCardMember.Rows(0).Item("MemberFirstName")
                memberLName = dtCardMember.Rows(0).Item("MemberLastName")
            End If
        End If

        ' A NULL ExpireDate becomes #12:00:00 AM#, the no-expiry value tested by the callers.
        If IsDBNull(dtPrepaidCardInfo.Rows(0).Item("ExpireDate")) = False Then
            cardExpire = dtPrepaidCardInfo.Rows(0).Item("ExpireDate")
        Else
            cardExpire = #12:00:00 AM#
        End If

        ' Without an OnlineStatus column the card counts as offline, unless the feature-type
        ' override below applies.
        If dtPrepaidCardInfo.Columns.Contains("OnlineStatus") = True Then
            If dtPrepaidCardInfo.Rows(0).Item("OnlineStatus") = 0 Then
                canConnectToHQ = False
            Else
                canConnectToHQ = True
            End If
        Else
            canConnectToHQ = False
        End If

        ' Feature type 1 always counts as online. Example: with type 1 and OnlineStatus 0 the
        ' balance is kept; with type 2 and OnlineStatus 0 the row's CurrentAmountMoney is set to 0
        ' first.
        If POSPrepaidFeatureType = 1 Then

            canConnectToHQ = True
        End If
        If canConnectToHQ = False Then
            dtPrepaidCardInfo.Rows(0).Item("CurrentAmountMoney") = 0
        End If

        ' Activated is converted with CInt before being passed, and the DepositMoney and
        ' CurrentAmountMoney values come from the possibly modified row.
        Return PrepaidCardAmount_Data.NewPrepaidAmount(dtPrepaidCardInfo.Rows(0).Item("CardID"), dtPrepaidCardInfo.Rows(0).Item("ProductLevelID"), _
                                                       dtPrepaidCardInfo.Rows(0).Item("MemberID"), memberCode, memberFName, memberLName, _
                                                       dtPrepaidCardInfo.Rows(0).Item("CardNo"), CInt(dtPrepaidCardInfo.Rows(0).Item("Activated")), cardExpire, _
                                                       dtPrepaidCardInfo.Rows(0).Item("DepositMoney"), dtPrepaidCardInfo.Rows(0).Item("CurrentAmountMoney"), canConnectToHQ)

    End Function

    ''' <summary>
    ''' Finds the card a topup will go to and reports whether it can be reused. IsExistInDB is True
    ''' only for a found card that is activated and not expired. In every other case CardInfo is the
    ''' -1 placeholder carrying the typed card number and memberID, so a new card can be created for
    ''' them later.
    ''' </summary>
    Friend Function GetPrepaidCardDataForTopup(ByVal clsVariable As ClassGlobalVariable, ByVal memberID As Integer, ByVal cardNo As String, ByVal topupAmount As Decimal) As PrepaidCardForTopup_Data
        'Purpose    : ค้นหา PrepaidCard (กรณี CardNo ผ่าน GetPrepaidCardFromHqSetAtLocal() หรือ GetPrepaidCardInfo(), กรณี MemberID GetPrepaidCardInfoFromMember()) 

        Dim topupInfo As New PrepaidCardForTopup_Data
        Dim canConnectToHQ As Boolean
        Dim dtPrepaid As DataTable

        If POSPrepaidFeatureType = 2 Then       'Call Web Service

            Dim objPrepaid As New FrontCenterObjectLib.clsPrepaidCardInfo
            ' With the web service, an empty card number is treated as not found without any HQ
            ' call, and memberID is not used to search.
            If cardNo = "" Then
                dtPrepaid = New DataTable
                canConnectToHQ = True
            ElseIf FrontCenterObjectLib.FrontObjLib.GetPrepaidCardFromHqSetAtLocal(clsVariable.POSConn, clsVariable.POSDBUtil, POSShopID, _
                                               cardNo, POSCurrentDate, objPrepaid, canConnectToHQ) = False Then
                ' HQ lookup failure gives an empty table; canConnectToHQ has already been set by
                ' the helper's ByRef argument.
                dtPrepaid = New DataTable

            ElseIf objPrepaid.iCardID = 0 Then   'Not Found
                dtPrepaid = New DataTable

            Else

                If objPrepaid.bOnline = False Then

                    PrepaidCardSQL.SetOnlineStatusInPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, objPrepaid.iCardID, objPrepaid.iCardProductLevelID, 0)
                End If
                dtPrepaid = PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, objPrepaid.iCardID, objPrepaid.iCardProductLevelID)
            End If

        Else        'For Credit Platform
            canConnectToHQ = True

            ' Only the local branch can find a card by member when no card number was scanned.
            If cardNo = "" And memberID > 0 Then
                '////////frmPrepaidInformationFront จะเรียก Function นี้ เมื่อ key memberID แบบไม่ scan Card
                dtPrepaid = PrepaidCardSQL.GetPrepaidCardInfoFromMember(clsVariable.POSDBUtil, clsVariable.POSConn, memberID)

            ElseIf cardNo = "" And memberID <= 0 Then
                dtPrepaid = New DataTable        'Not Found

            Else
                dtPrepaid = PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, cardNo)
            End If

        End If


        ' Run before the existence test so CardInfo is always set. For an empty table it is the
        ' placeholder, and its CardNo and MemberID are filled in just below.
        topupInfo.CardInfo = InsertPrepaidCardData(clsVariable, dtPrepaid)
        If dtPrepaid.Rows.Count = 0 Then
            topupInfo.IsExistInDB = False
            topupInfo.CardInfo.CardNo = cardNo
            topupInfo.CardInfo.MemberID = memberID
        Else
            If topupInfo.CardInfo.CardActivate = False Then
                topupInfo.IsExistInDB = False

            ElseIf topupInfo.CardInfo.CardExpireDate < POSCurrentDate And topupInfo.CardInfo.CardExpireDate <> #12:00:00 AM# Then
                topupInfo.IsExistInDB = False

            Else
                topupInfo.IsExistInDB = True
            End If

            If topupInfo.IsExistInDB = False Then
                ' An unusable card is replaced by a fresh placeholder rather than kept, so its
                ' CardID is -1. FinailizeTopupPrepaidCard then looks the card number up again, or
                ' creates a new card.
                topupInfo.CardInfo = PrepaidCardAmount_Data.NewPrepaidAmount(-1, -1, 0, "", "", "", "", 0, #12:00:00 AM#, 0, 0, False)
                topupInfo.CardInfo.CardNo = cardNo
                topupInfo.CardInfo.MemberID = memberID
            End If
        End If

        topupInfo.IsConnectToHQ = canConnectToHQ

        topupInfo.TopupAmount = topupAmount

        Return topupInfo

    End Function

    ''' <summary>
    ''' Applies every pending topup row of a transaction to the card tables through dbTrans. It
    ''' resolves or creates each card, writes one type-1 history row per topup with the balance
    ''' before it, and updates the balance and expiry. When the detail table exists it adds one
    ''' detail row per card. This method neither commits nor rolls back dbTrans. On any exception it
    ''' returns False, and resultText names the step that failed.
    ''' </summary>
    Friend Function FinailizeTopupPrepaidCard(ByVal clsVariable As ClassGlobalVariable, ByVal dbTrans As MySqlTransaction, ByVal transID As Integer, ByVal transComID As Integer, _
                                              ByVal receiptNo As String, ByVal updateStaffID As Integer, ByVal updateDate As String, ByRef resultText As String) As Boolean

        Dim currentAmount As Decimal
        Dim canUse As Boolean
        Dim sumTopup As Decimal
        Dim dtCard, dtTopup As DataTable
        Dim maxExpire As Date
        Dim i, j As Integer
        Dim newCardID, newLevelID As Integer
        Dim foundRows() As DataRow
        Dim strExpire As String
        ' Set before each group of database calls so the error text in the Catch block tells which
        ' step threw.
        Dim stepText As String = ""

        Try
            stepText = "Clear Not Exist Order In OrderPrepaidTopupInfoFront"
            ' Runs before the topup rows are read, so rows left without an order detail are not
            ' processed.
            PrepaidCardSQL.ClearOrderPrepaidTopupInfoWithNoOrderDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans)

            stepText = "List Topup Prepaid From DB"
            dtTopup = PrepaidCardSQL.GetTopupInfoFromOrderPrepaidTopupInfo(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, transID, transComID)

            ' First pass: handles each card number once, using AlreadyProcess as the visited flag.
            ' It resolves a card ID for rows that lack one and gives all rows of that card number
            ' the same expiry.
            For i = 0 To dtTopup.Rows.Count - 1
                newCardID = -1
                newLevelID = -1
                If dtTopup.Rows(i).Item("AlreadyProcess") = 0 Then
                    ' Rows that already carry a CardID keep it; only rows with no ID are matched
                    ' to an existing card by number.
                    If dtTopup.Rows(i).Item("CardID") <= 0 Then
                        dtCard = PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, CStr(dtTopup.Rows(i).Item("CardNo")))
                        ' A card is reused only if it exists, is activated and either has no
                        ' expiry or is not yet expired; otherwise newCardID stays -1 and a new
                        ' card is created in the second pass.
                        If dtCard.Rows.Count = 0 Then
                            canUse = False
                        ElseIf dtCard.Rows(0).Item("Activated") = 0 Then
                            canUse = False
                        ElseIf IsDBNull(dtCard.Rows(0).Item("ExpireDate")) Then
                            canUse = True
                        ElseIf dtCard.Rows(0).Item("ExpireDate") < POSCurrentDate Then
                            canUse = False
                        Else
                            canUse = True
                        End If

                        If canUse Then
                            newCardID = dtCard.Rows(0).Item("CardID")
                            newLevelID = dtCard.Rows(0).Item("ProductLevelID")
                            currentAmount = dtCard.Rows(0).Item("CurrentAmountMoney")
                        End If
                    End If

                    ' Groups rows by card number, so several order lines topping up the same card
                    ' are treated as one card.
                    foundRows = dtTopup.Select("CardNo = '" & dtTopup.Rows(i).Item("CardNo") & "'")
                    ' Starts at the no-expiry value; if every row in the group has a NULL
                    ' ExpireDate, all of them get #12:00:00 AM#, which the second pass writes as
                    ' SQL NULL.
                    maxExpire = #12:00:00 AM#
                    For j = 0 To foundRows.Length - 1
                        If IsDBNull(foundRows(j).Item("ExpireDate")) = False Then
                            If foundRows(j).Item("ExpireDate") > maxExpire Then
                                maxExpire = foundRows(j).Item("ExpireDate")
                            End If
                        End If
                    Next

                    For j = 0 To foundRows.Length - 1
                        ' The resolved card and its current balance are copied only into rows that
                        ' had no CardID, and only when an existing card was found.
                        If foundRows(j).Item("CardID") <= 0 And newCardID > 0 Then
                            foundRows(j).Item("CardID") = newCardID
                            foundRows(j).Item("CardProductLevelID") = newLevelID
                            foundRows(j).Item("CurrentAmountMoney") = currentAmount
                        End If
                        foundRows(j).Item("ExpireDate") = maxExpire
                        ' Marks the whole group so later rows of the same card number are skipped
                        ' by the outer test.
                        foundRows(j).Item("AlreadyProcess") = 1
                    Next
                End If
            Next

            ' Second pass, row by row in table order: create the card if still needed, write
            ' history, then move the running balance on.
            For i = 0 To dtTopup.Rows.Count - 1
                If IsDBNull(dtTopup.Rows(i).Item("ExpireDate")) Then
                    strExpire = "NULL"
                ElseIf dtTopup.Rows(i).Item("ExpireDate") = #12:00:00 AM# Then
                    strExpire = "NULL"
                Else
                    strExpire = FormatDateForMySQL(CDate(dtTopup.Rows(i).Item("ExpireDate")))
                End If

                ' New cards take POSShopID as their product level and a fresh ID from
                ' GetNewPrepaidCardID. The card is inserted once, with this row's TopupAmount and
                ' DepositAmount.
                If dtTopup.Rows(i).Item("CardID") <= 0 Then
                    dtTopup.Rows(i).Item("CardProductLevelID") = POSShopID
                    dtTopup.Rows(i).Item("CardID") = PrepaidCardSQL.GetNewPrepaidCardID(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, POSShopID)

                    stepText = "Insert New PrepaidCardInfo"
                    PrepaidCardSQL.InsertNewPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, CInt(dtTopup.Rows(i).Item("CardID")), _
                                                            CInt(dtTopup.Rows(i).Item("CardProductLevelID")), CStr(dtTopup.Rows(i).Item("CardNo")), _
                                                            CDec(dtTopup.Rows(i).Item("TopupAmount")), CDec(dtTopup.Rows(i).Item("DepositAmount")), _
                                                            CInt(dtTopup.Rows(i).Item("MemberID")), strExpire, updateDate, updateStaffID)

                    ' Copies the new ID to every row with the same card number, this one included,
                    ' so later rows of that card skip creation. Each such row's order record is
                    ' updated with the new ID.
                    For j = 0 To dtTopup.Rows.Count - 1
                        If dtTopup.Rows(i).Item("CardNo") = dtTopup.Rows(j).Item("CardNo") Then
                            dtTopup.Rows(j).Item("CardID") = dtTopup.Rows(i).Item("CardID")
                            dtTopup.Rows(j).Item("CardProductLevelID") = dtTopup.Rows(i).Item("CardProductLevelID")

                            stepText = "Update New CardID/ CardProductLevelID In OrderPrepaidTopupInfoFront"
                            PrepaidCardSQL.UpdateCardIDInOrderPrepaidTopupInfoFront(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, CInt(dtTopup.Rows(j).Item("TransactionID")), _
                                                                                    CInt(dtTopup.Rows(j).Item("ComputerID")), CInt(dtTopup.Rows(j).Item("OrderDetailID")), _
                                                                                    CInt(dtTopup.Rows(j).Item("CardID")), CInt(dtTopup.Rows(j).Item("CardProductLevelID")))
                        End If
                    Next
                End If

                ' A NULL starting balance is taken as 0, which is the usual case for a newly
                ' created card.
                If IsDBNull(dtTopup.Rows(i).Item("CurrentAmountMoney")) Then
                    dtTopup.Rows(i).Item("CurrentAmountMoney") = 0
                End If

                stepText = "Insert Prepaid History For OrderID = " & dtTopup.Rows(i).Item("OrderDetailID")
                ' The history row stores the balance before this topup, so it is written before
                ' the addition on the next lines.
                PrepaidCardSQL.InsertPrepaidHistoryIntoDatabase(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, POSComputerID, CInt(dtTopup.Rows(i).Item("CardID")), _
                                                                CInt(dtTopup.Rows(i).Item("CardProductLevelID")), 1, CDec(dtTopup.Rows(i).Item("TopupAmount")), _
                                                                CDec(dtTopup.Rows(i).Item("CurrentAmountMoney")), CInt(dtTopup.Rows(i).Item("TransactionID")), _
                                                                CInt(dtTopup.Rows(i).Item("ComputerID")), CInt(dtTopup.Rows(i).Item("OrderDetailID")), POSShopID, _
                                                                CStr(POSShopProperty("ProductLevelCode")), CStr(POSShopProperty("ProductLevelName")), receiptNo, _
                                                                POSCurrentDate, CInt(dtTopup.Rows(i).Item("MemberID")), updateStaffID, "", updateDate)

                stepText = "Update CurrentAmountMoney In PrepaidCardInfo"
                ' Example: a card holding 100 with topups 50 and 30 gets history at 100, balance
                ' 150, then history at 150, balance 180.
                dtTopup.Rows(i).Item("CurrentAmountMoney") += dtTopup.Rows(i).Item("TopupAmount")
                PrepaidCardSQL.UpdatePrepaidCardAmountAndExpireDate(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, CInt(dtTopup.Rows(i).Item("CardID")), _
                                                                    CInt(dtTopup.Rows(i).Item("CardProductLevelID")), CDec(dtTopup.Rows(i).Item("CurrentAmountMoney")), _
                                                                    strExpire, updateDate)

                ' Passes the new balance to later rows of the same card and level, so the next
                ' topup starts from it and not from the balance first read.
                For j = i + 1 To dtTopup.Rows.Count - 1
                    If dtTopup.Rows(i).Item("CardID") = dtTopup.Rows(j).Item("CardID") And dtTopup.Rows(i).Item("CardProductLevelID") = dtTopup.Rows(j).Item("CardProductLevelID") Then
                        dtTopup.Rows(j).Item("CurrentAmountMoney") = dtTopup.Rows(i).Item("CurrentAmountMoney")
                    End If
                Next
            Next

            If POSPrepaidConfig.HasPrepaidCardTopupDetailTable Then
                For i = 0 To dtTopup.Rows.Count - 1
                    ' AlreadyProcess is reset because the first pass used it; it is reused here to
                    ' group by card ID and level.
                    dtTopup.Rows(i).Item("AlreadyProcess") = 0
                Next

                For i = 0 To dtTopup.Rows.Count - 1
                    If dtTopup.Rows(i).Item("AlreadyProcess") = 0 Then
                        sumTopup = 0
                        ' Sums all topups of one card and level into a single detail row. Example:
                        ' 50 and 30 on one card give one detail row of 80.
                        foundRows = dtTopup.Select("CardID = " & dtTopup.Rows(i).Item("CardID") & " AND CardProductLevelID = " & dtTopup.Rows(i).Item("CardProductLevelID"))
                        For j = 0 To foundRows.Length - 1
                            sumTopup = sumTopup + foundRows(j).Item("TopupAmount")
                            foundRows(j).Item("AlreadyProcess") = 1
                        Next
                        PrepaidCardSQL.AddNewPrepaidTopupDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, transID, transComID, FormatDateForMySQL(POSCurrentDate), _
                                                                CInt(dtTopup.Rows(i).Item("MemberID")), CInt(dtTopup.Rows(i).Item("CardID")), _
                                                                CInt(dtTopup.Rows(i).Item("CardProductLevelID")), sumTopup, POSShopID, 2, updateDate)
                    End If
                Next
            End If

        Catch ex As Exception
            resultText = stepText & ": " & ex.ToString()
            Return False
        End Try

        resultText = ""
        Return True

    End Function

    ''' <summary>
    ''' Shows frmTopupPrepaid and, if the user confirms, records the pending topup for this order
    ''' line in its own serializable transaction. The card balance is not changed here;
    ''' FinailizeTopupPrepaidCard applies it later.
    ''' </summary>
    Friend Function TopupPrepaidWhenAddProduct(ByVal clsVariable As ClassGlobalVariable, ByVal transID As Integer, ByVal transComID As Integer, ByVal orderID As Integer, _
                                               ByVal memberID As Integer, ByVal addAmount As Decimal, ByVal salePrice As Decimal, ByVal dtPrepaidProduct As DataTable, _
                                               ByRef resultText As String) As Boolean

        Dim dbTrans As MySqlTransaction
        ' Per-unit amount times quantity. Example: AddPrepaidAmount 100 and addAmount 3 give 300.
        ' Only the first product row is read.
        Dim topupAmount As Decimal = dtPrepaidProduct.Rows(0).Item("AddPrepaidAmount") * addAmount

        Dim frmTopup As New frmTopupPrepaid(clsVariable, memberID, dtPrepaidProduct, topupAmount)
        frmTopup.ShowDialog()
        ' A cancel returns False with an empty resultText, so callers can tell it apart from a
        ' database error, which returns the exception text.
        If frmTopup.ClickCancel Then
            resultText = ""
            Return False
        End If

        dbTrans = clsVariable.POSConn.BeginTransaction(IsolationLevel.Serializable)
        Dim strExpire As String
        Try
            ' A card with no expiry is written with a NULL expiry, the same rule
            ' FinailizeTopupPrepaidCard applies.
            If frmTopup.PrepaidTopupInfo.CardInfo.CardExpireDate = #12:00:00 AM# Then
                strExpire = "NULL"
            Else
                strExpire = FormatDateForMySQL(frmTopup.PrepaidTopupInfo.CardInfo.CardExpireDate)
            End If

            ' Card ID, level and number come from the dialog's result. For a card that does not
            ' exist yet these are the -1 placeholders, which FinailizeTopupPrepaidCard later
            ' resolves by card number.
            POSDBSQLFront.POSManageTransaction.InsertDataIntoOrderPrepaidTopupInfoFront(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, transID, transComID, orderID, _
                                                                                       frmTopup.PrepaidTopupInfo.CardInfo.CardID, frmTopup.PrepaidTopupInfo.CardInfo.CardProductLevelID, _
                                                                                       frmTopup.PrepaidTopupInfo.CardInfo.CardNo, topupAmount, salePrice, memberID, strExpire, 0)
            dbTrans.Commit()
        Catch ex As Exception
            dbTrans.Rollback()
            resultText = ex.ToString()
            Return False
        End Try

        resultText = ""
        Return True

    End Function

    ''' <summary>
    ''' Decides whether voiding a transaction would leave any prepaid card negative. It reads the
    ''' transaction's history rows of types 2 and 1, and loads each card involved once. It subtracts
    ''' every history Amount of that card from the card's current balance. The first card that would
    ''' go below 0 shows a message and returns False. True is returned when there is no prepaid
    ''' history or every card stays at 0 or above. hasPrepaidTopupOrPayment is set only in the
    ''' latter case.
    ''' </summary>
    Friend Function CheckCanVoidTransactionForPrepaidTopupOrPayment(ByVal clsVariable As ClassGlobalVariable, ByVal transID As Integer, ByVal transComID As Integer, _
                                                                    ByRef voidNote As String, ByRef hasPrepaidTopupOrPayment As Boolean) As Boolean

        voidNote = ""
        hasPrepaidTopupOrPayment = False

        Dim balance As Decimal
        Dim dtCard, dtHistory As DataTable
        Dim i, j As Integer
        Dim cardInfo As PrepaidCardAmount_Data
        Dim cardList As List(Of PrepaidCardAmount_Data)
        Dim foundRows() As DataRow
        Dim strText As String = CStr(2) & ", " & CStr(1)

        ' "2, 1" is handed to the SQL helper as the list of history types to include.
        dtHistory = PrepaidCardSQL.GetPrepaidCardHistory(clsVariable.POSDBUtil, clsVariable.POSConn, transID, transComID, strText)
        If dtHistory.Rows.Count = 0 Then
            Return True
        End If

        cardList = New List(Of PrepaidCardAmount_Data)
        For i = 0 To dtHistory.Rows.Count - 1
            ' Collects each distinct CardID/ProductLevelID once; the inner loop starts at i so
            ' this row is marked together with its duplicates.
            If dtHistory.Rows(i).Item("AlreadyProcess") = 0 Then
                dtCard = PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, dtHistory.Rows(i).Item("CardID"), dtHistory.Rows(i).Item("ProductLevelID"))
                ' Cards missing from the local table are skipped, so their history is not checked.
                If dtCard.Rows.Count > 0 Then
                    cardList.Add(InsertPrepaidCardData(clsVariable, dtCard))
                End If

                For j = i To dtHistory.Rows.Count - 1
                    If dtHistory.Rows(j).Item("CardID") = dtHistory.Rows(i).Item("CardID") And dtHistory.Rows(j).Item("ProductLevelID") = dtHistory.Rows(i).Item("ProductLevelID") Then
                        dtHistory.Rows(j).Item("AlreadyProcess") = 1
                    End If
                Next
            End If
        Next

        For Each cardInfo In cardList
            ' Taken from InsertPrepaidCardData, so a card marked offline under the web-service
            ' feature starts from 0 here.
            balance = cardInfo.CurrentPrepaidAmount
            foundRows = dtHistory.Select("CardID = " & cardInfo.CardID & " AND ProductLevelID = " & cardInfo.CardProductLevelID)
            For i = 0 To foundRows.Length - 1
                ' Example: balance 50 and one topup row of 80 give 50 - 80 = -30, so the void is
                ' refused.
                balance = balance - foundRows(i).Item("Amount")
            Next

            If balance < 0 Then
                strText = POSLanguageFunction.GetLanguageText(63, 4, "ไม่อนุญาตให้ยกเลิกใบเสร็จได้เนื่องจากการจะทำให้จำนวนเงินในบัตร prepaid ติดลบ")
                MessageDialog(strText, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                Return False
            End If
        Next

        hasPrepaidTopupOrPayment = True
        Return True

    End Function

    ''' <summary>
    ''' Reverses a transaction's prepaid history of types 1 and 2 inside dbTrans. Each original row
    ''' gets a row with the opposite Amount, starting from the card's stored balance. Type 1 is
    ''' reversed as type 3 and type 2 as type 4. Each card's balance is then written once. It
    ''' assumes the caller has already run CheckCanVoidTransactionForPrepaidTopupOrPayment and that
    ''' the caller commits dbTrans.
    ''' </summary>
    Friend Function VoidTransactionForPrepaidTopupOrPayment(ByVal clsVariable As ClassGlobalVariable, ByVal dbTrans As MySqlTransaction, ByVal transID As Integer, _
                                                            ByVal transComID As Integer, ByVal voidStaffID As Integer, ByVal voidDate As Date, ByVal insertDateTime As String, _
                                                            ByVal insertFromComID As Integer, ByVal voidNote As String) As Boolean

        Dim isTopup As Boolean = False

        Dim amount As Decimal
        Dim dtCard, dtHistory As DataTable
        Dim i, j As Integer
        Dim cardInfo As PrepaidCardAmount_Data
        Dim cardList As List(Of PrepaidCardAmount_Data)
        Dim foundRows() As DataRow
        Dim strText As String = CStr(2) & ", " & CStr(1)

        ' This read uses dbTrans, while the card lookups below are made on the connection without
        ' it.
        dtHistory = PrepaidCardSQL.GetPrepaidCardHistory(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, transID, transComID, strText)
        If dtHistory.Rows.Count = 0 Then
            Return True
        End If

        cardList = New List(Of PrepaidCardAmount_Data)
        Dim prepaidType As Integer
        For i = 0 To dtHistory.Rows.Count - 1
            If dtHistory.Rows(i).Item("AlreadyProcess") = 0 Then
                dtCard = PrepaidCardSQL.GetPrepaidCardInfo(clsVariable.POSDBUtil, clsVariable.POSConn, dtHistory.Rows(i).Item("CardID"), dtHistory.Rows(i).Item("ProductLevelID"))
                If dtCard.Rows.Count > 0 Then
                    ' Read before InsertPrepaidCardData, which can set this column to 0 for an
                    ' offline card, and written back into cardInfo so reversals start from the
                    ' real stored balance.
                    Dim storedAmount As Decimal = CDec(dtCard.Rows(0).Item("CurrentAmountMoney"))
                    cardInfo = InsertPrepaidCardData(clsVariable, dtCard)
                    cardInfo.CurrentPrepaidAmount = storedAmount
                    cardList.Add(cardInfo)
                End If

                For j = i To dtHistory.Rows.Count - 1
                    If dtHistory.Rows(j).Item("CardID") = dtHistory.Rows(i).Item("CardID") And dtHistory.Rows(j).Item("ProductLevelID") = dtHistory.Rows(i).Item("ProductLevelID") Then
                        dtHistory.Rows(j).Item("AlreadyProcess") = 1
                    End If
                Next
            End If
        Next

        For Each cardInfo In cardList
            foundRows = dtHistory.Select("CardID = " & cardInfo.CardID & " AND ProductLevelID = " & cardInfo.CardProductLevelID)
            For i = 0 To foundRows.Length - 1
                ' Types other than 1 and 2 leave prepaidType at its previous value.
                Select Case foundRows(i).Item("PrepaidType")
                    Case 1
                        prepaidType = 3
                        ' Only a topup reversal causes the topup detail status to be updated after
                        ' the loop.
                        isTopup = True
                    Case 2
                        prepaidType = 4
                End Select

                amount = -foundRows(i).Item("Amount")
                ' The balance passed is the one before this reversal; it is advanced after the
                ' insert.
                PrepaidCardSQL.InsertPrepaidHistoryIntoDatabase(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, insertFromComID, cardInfo.CardID, cardInfo.CardProductLevelID, _
                                                                prepaidType, amount, cardInfo.CurrentPrepaidAmount, CInt(foundRows(i).Item("TransactionID")), _
                                                                CInt(foundRows(i).Item("ComputerID")), CInt(foundRows(i).Item("OrderID")), POSShopID, _
                                                                CStr(POSShopProperty("ProductLevelCode")), CStr(POSShopProperty("ProductLevelName")), _
                                                                CStr(foundRows(i).Item("ReceiptNumber")), voidDate, CInt(foundRows(i).Item("MemberID")), _
                                                                voidStaffID, voidNote, insertDateTime)
                ' Example: balance 180 with topup rows 50 and 30 writes -50 at 180, then -30 at
                ' 130, and the card is saved with 100.
                cardInfo.CurrentPrepaidAmount += amount
            Next

            PrepaidCardSQL.UpdatePrepaidCardAmount(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, cardInfo.CardID, cardInfo.CardProductLevelID, cardInfo.CurrentPrepaidAmount, insertDateTime)
        Next

        ' Status 5 is written to the transaction's detail rows only when a topup was reversed and
        ' the detail table exists.
        If isTopup And POSPrepaidConfig.HasPrepaidCardTopupDetailTable Then
            PrepaidCardSQL.UpdateTransactionStatusInPrepaidTopupDetail(clsVariable.POSDBUtil, clsVariable.POSConn, dbTrans, transID, transComID, 5, insertDateTime)
        End If

        If POSPrepaidFeatureType = 2 Then
            ' Called only under the web-service feature, after all history rows have been written.
            RewardRedeemModule.SendDataToWebServiceViaPort(1)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Decides whether the payment type at payIndex may pay this transaction, given any topup
    ''' products in its order. Only PayTypeID 9 or a pay type with IsOtherReceipt = 1 is restricted.
    ''' Such a payment is refused, with a message, when any topup product belongs to the prepaid
    ''' system. Every other pay type returns True without reading the order.
    ''' </summary>
    Friend Function CanThisTransactionPayByPrepaid(ByVal clsVariable As ClassGlobalVariable, ByVal transID As Integer, ByVal transComID As Integer, _
                                                   ByVal dtPayType As DataTable, ByVal payIndex As Integer) As Boolean

        Dim isFound As Boolean = False
        Dim dtTopupProduct As DataTable
        Dim i As Integer
        Dim strText As String

        Select Case dtPayType.Rows(payIndex).Item("PayTypeID")
            Case 9
                isFound = True
            Case Else
                If dtPayType.Rows(payIndex).Item("IsOtherReceipt") = 1 Then
                    isFound = True
                End If
        End Select

        If isFound = False Then
            Return True
        End If

        dtTopupProduct = POSDBSQLFront.POSManageTransaction.GetTopupPrepaidProductInOrderDetail(clsVariable.POSDBUtil, clsVariable.POSConn, transID, transComID)
        isFound = False
        For i = 0 To dtTopupProduct.Rows.Count - 1
            ' ForSystemType 0 marks a prepaid-system topup; without that column every topup
            ' product counts as prepaid-system.
            If dtTopupProduct.Columns.Contains("ForSystemType") Then
                If dtTopupProduct.Rows(i).Item("ForSystemType") = 0 Then
                    isFound = True
                    Exit For
                End If
            Else
                isFound = True
                Exit For
            End If
        Next

        If isFound Then
            strText = POSLanguageFunction.GetLanguageText(63, 31, "เนื่องจากมีรายการการเติมเงิน Prepaid อยู่ ไม่อนุญาตให้จ่ายด้วยการจ่ายเงินประเภทนี้ได้ กรุณาจ่ายเงินด้วยวิธีจ่ายเงินอื่น")
            MessageDialog(strText, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Refuses payment when a prepaid-system topup product is marked ForMemberOnly and the
    ''' transaction has no member discount (MemberDiscountID 0). The first such product shows the
    ''' message. Transactions without topup products always pass.
    ''' </summary>
    Friend Function CanPayThisTransaction(ByVal clsVariable As ClassGlobalVariable, ByVal transDetail As Data_TransactionDetail) As Boolean

        Dim isPrepaidSystem As Boolean
        Dim dtTopupProduct As DataTable = POSDBSQLFront.POSManageTransaction.GetTopupPrepaidProductInOrderDetail(clsVariable.POSDBUtil, clsVariable.POSConn, transDetail.TransactionID, transDetail.ComputerID)
        If dtTopupProduct.Rows.Count = 0 Then
            Return True
        End If

        Dim i As Integer
        Dim strText As String
        For i = 0 To dtTopupProduct.Rows.Count - 1
            ' Same prepaid-system rule as in CanThisTransactionPayByPrepaid: ForSystemType 0, or
            ' no such column at all.
            If dtTopupProduct.Columns.Contains("ForSystemType") Then
                If dtTopupProduct.Rows(i).Item("ForSystemType") = 0 Then
                    isPrepaidSystem = True
                Else
                    isPrepaidSystem = False
                End If
            Else
                isPrepaidSystem = True
            End If

            If isPrepaidSystem Then
                If dtTopupProduct.Rows(i).Item("ForMemberOnly") = 1 And transDetail.TransactionDiscountDetail.MemberDiscountID = 0 Then
                    strText = POSLanguageFunction.GetLanguageText(63, 32, "ไม่สามารถให้ทำการจ่ายเงินได้เนื่องจากการรายการเติมเงินของ prepaid จะต้องเป็นสมาชิกเท่านั้น")
                    MessageDialog(strText, POSLanguageFunction.GetLanguageText(45, 25, "ไม่สามารถดำเนินการต่อได้"), MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Opens the prepaid management screen that matches the enabled features. With more than one
    ''' feature enabled it shows the option form. With exactly one it goes straight to that feature.
    ''' With none it does nothing.
    ''' </summary>
    Friend Sub ViewAndManagePrepaidInfo(ByVal clsVariable As ClassGlobalVariable)

        Dim hasPrepaid, hasRefund As Boolean
        Dim hasValueDesign As Boolean = POSLink2OtherSystem.HasValueDesignCashCardFeature
        hasPrepaid = POSHasPrepaidCardFeature
        hasRefund = POSPrepaidConfig.RefundFromTopupReceiptFeature

        Dim featureCount As Integer = 0
        If hasValueDesign Then
            featureCount += 1
        End If
        If hasPrepaid Then
            featureCount += 1
        End If
        If hasRefund Then
            featureCount += 1
        End If

        ' Example: prepaid card and refund both enabled give a count of 2, so the option form is
        ' shown instead of frmPrepaidInfo.
        If featureCount > 1 Then
            Dim frmOption As New frmManagePrepaidOption(clsVariable, hasPrepaid, hasRefund, hasValueDesign)
            frmOption.ShowDialog()
            frmOption.Dispose()
        ElseIf hasPrepaid Then
            Dim frmInfo As New frmPrepaidInfo(clsVariable)
            frmInfo.ShowDialog()
            frmInfo.Dispose()
        ElseIf hasValueDesign Then
            POSLink2OtherSystem.ValueDesign_CheckBalance()
        ElseIf hasRefund Then
            ' The refund screen asks for the same approval as the option form's refund button.
            Dim refundAuthorize As POSTypeClass.Data_POSAuthorize = POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.StaffAutorizeThisFunction(clsVariable.POSDBUtil, clsVariable.POSConn, POSStaffData.iStaffID, "RefundPrepaid", POSLanguageFunction.GetLanguageText(77, 25, "ไม่อนุญาตให้ทำการคืนเงิน prepaid จากการเติมเงินได้"), POSLanguageFunction.GetLanguageText(77, 25, "ไม่อนุญาตให้ทำการคืนเงิน prepaid จากการเติมเงินได้"), True, False, False, -1)
            ' An AuthorizeStaffID of -1 means approval was not given, and the refund screen is not
            ' opened.
            If refundAuthorize.AuthorizeStaffID <> -1 Then
                Dim frmRefund As New frmRefundPrepaidDetail(clsVariable, refundAuthorize)
                frmRefund.ShowDialog()
                frmRefund.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Cancels one prepaid payment on a card. It writes a type-4 history row with the opposite
    ''' Amount for each matching type-2 history row, and flags that original row as type 6. It saves
    ''' the new card balance in its own serializable transaction. After commit it sends the type-4
    ''' history to HQ. True is returned even if that send fails.
    ''' </summary>
    Friend Function DeletePaymentByPrepaid(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transDetail As Data_TransactionDetail, ByVal cardID As Integer, _
                                           ByVal cardProductLevelID As Integer, ByVal cardPayID As Integer, ByVal voidStaffID As Integer, ByVal voidDate As Date, _
                                           ByVal insertFromComID As Integer) As Boolean

        Dim dbTrans As MySqlTransaction
        Dim currentAmount, amount As Decimal
        Dim dtCard, dtHistory As DataTable
        Dim i As Integer
        Dim resultText As String
        Dim strText As String = CStr(2)

        ' strText is reused to pass history type 2 as an integer.
        dtHistory = PrepaidCardSQL.GetPrepaidCardHistoryForPayment(dbUtil, conn, transDetail.TransactionID, transDetail.ComputerID, cardID, cardProductLevelID, cardPayID, CInt(strText))
        If dtHistory.Rows.Count = 0 Then
            Return True
        End If

        dtCard = PrepaidCardSQL.GetPrepaidCardInfo(dbUtil, conn, cardID, cardProductLevelID)
        ' The update time comes from the database server, so all rows written below share one
        ' timestamp.
        Dim updateDate As String = FormatDateTimeForMySQL(POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(dbUtil, conn))

        dbTrans = conn.BeginTransaction(IsolationLevel.Serializable)
        Dim voidNote As String
        Try
            voidNote = "Cancel Payment By Prepaid"
            currentAmount = dtCard.Rows(0).Item("CurrentAmountMoney")
            For i = 0 To dtHistory.Rows.Count - 1
                ' Each reversal uses the opposite sign. Example: if a payment row stores -30, the
                ' reversal writes +30 and the balance rises by 30.
                amount = -dtHistory.Rows(i).Item("Amount")
                PrepaidCardSQL.InsertPrepaidHistoryIntoDatabase(dbUtil, conn, dbTrans, insertFromComID, cardID, cardProductLevelID, 4, amount, currentAmount, _
                                                                transDetail.TransactionID, transDetail.ComputerID, CInt(dtHistory.Rows(i).Item("OrderID")), POSShopID, _
                                                                CStr(POSShopProperty("ProductLevelCode")), CStr(POSShopProperty("ProductLevelName")), "", voidDate, _
                                                                CInt(dtHistory.Rows(i).Item("MemberID")), voidStaffID, voidNote, updateDate)
                ' Marking the original row as type 6 takes it out of the type-2 rows this lookup
                ' selects, so the same payment cannot be cancelled twice.
                PrepaidCardSQL.UpdatePrepaidTypeInPrepaidCardHistory(dbUtil, conn, dbTrans, CStr(dtHistory.Rows(i).Item("HistoryID")), _
                                                                     CInt(dtHistory.Rows(i).Item("HistoryComputerID")), 6, updateDate)
                currentAmount += amount
            Next
            ' The card balance is written once, after all reversals, with the accumulated amount.
            PrepaidCardSQL.UpdatePrepaidCardAmount(dbUtil, conn, dbTrans, cardID, cardProductLevelID, currentAmount, updateDate)
            dbTrans.Commit()
        Catch ex As Exception
            ' Any failure rolls back every history row and the balance update together and shows
            ' the exception text.
            dbTrans.Rollback()
            strText = ex.ToString()
            MessageDialog(strText, "Delete Prepaid Error", MessageBoxIcon.Exclamation)
            Return False
        End Try

        resultText = ""
        strText = CStr(4)
        ' Runs only after commit; its result and resultText are not checked.
        SendPrepaidHistoryToHQViaClsWebService(dbUtil, conn, transDetail.TransactionID, transDetail.ComputerID, strText, resultText)
        Return True

    End Function

    ''' <summary>
    ''' Sends the given cards' info and history to HQ as one DataSet. Outside the web-service
    ''' feature, or when no card rows are found, it returns True without sending. cardID and
    ''' cardProductLevelID are parallel arrays of the card keys.
    ''' </summary>
    Friend Function SendPrepaidCardInfoToHQViaClsWebService(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal cardID() As Integer, ByVal cardProductLevelID() As Integer, _
                                                            ByRef resultText As String) As Boolean

        If POSPrepaidFeatureType <> 2 Then
            resultText = ""
            Return True
        End If

        Dim dsPrepaid As DataSet
        Dim dtHistory, dtInfo As DataTable
        Dim i As Integer

        ' Created empty and passed to the SQL helper, which fills the history rows alongside the
        ' returned info table.
        dtHistory = New DataTable
        dtInfo = PrepaidCardSQL.GetPrepaidCardInfoAndHistoryForSendDataToHQ(dbUtil, conn, cardID, cardProductLevelID, dtHistory)
        If dtInfo.Rows.Count = 0 Then
            resultText = ""
            Return True
        End If

        ' Table names are set before the tables are added, so they are the names the DataSet
        ' carries to HQ.
        dtInfo.TableName = "PrepaidCardInfo"
        dtHistory.TableName = "PrepaidCardHistory"
        dsPrepaid = New DataSet
        dsPrepaid.Tables.Add(dtInfo)
        dsPrepaid.Tables.Add(dtHistory)

        ' Used only for the failure log. Example: IDs 5 and 7 give "CardID = 5, 7, ".
        Dim sendNote As String = "CardID = "
        For i = 0 To cardID.Length - 1
            sendNote = sendNote & cardID(i) & ", "
        Next

        Return SendPrepaidDataSetToHQViaClsWebService(dbUtil, conn, dsPrepaid, sendNote, resultText)

    End Function

    ''' <summary>
    ''' Sends the history rows of one transaction, filtered by the prepaidType list (such as "4"),
    ''' to HQ. It does nothing and returns True outside the web-service feature or when no rows are
    ''' found.
    ''' </summary>
    Friend Function SendPrepaidHistoryToHQViaClsWebService(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal transComID As Integer, _
                                                           ByVal prepaidType As String, ByRef resultText As String) As Boolean

        If POSPrepaidFeatureType <> 2 Then
            resultText = ""
            Return True
        End If

        Dim dsPrepaid As DataSet
        Dim dtHistory As DataTable

        dtHistory = PrepaidCardSQL.GetPrepaidCardHistory(dbUtil, conn, transID, transComID, prepaidType)
        If dtHistory.Rows.Count = 0 Then
            resultText = ""
            Return True
        End If

        dtHistory.TableName = "PrepaidCardHistory"
        dsPrepaid = New DataSet
        dsPrepaid.Tables.Add(dtHistory)

        Dim sendNote As String
        ' Used only in the failure log line written by SendPrepaidDataSetToHQViaClsWebService.
        sendNote = "TransactionID = " & transID & ", ComputerID = " & transComID & ", PointType = " & prepaidType

        Return SendPrepaidDataSetToHQViaClsWebService(dbUtil, conn, dsPrepaid, sendNote, resultText)

    End Function

    ''' <summary>
    ''' Shared sender for both HQ uploads. On failure it writes the note and the error to the log
    ''' file and calls SendDataToWebServiceViaPort(1). It returns False with a prefixed message. On
    ''' success resultText is cleared.
    ''' </summary>
    Private Function SendPrepaidDataSetToHQViaClsWebService(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal dsPrepaidData As DataSet, _
                                                            ByVal sendDetailNote As String, ByRef resultText As String) As Boolean

        If CallWebservice.SetRewardPointOrPrepaidCardHistoryDataSetToHQ(conn, dsPrepaidData, resultText) = False Then
            Dim logText As String = "SendPrepaidCardHistoryToHQViaClsWebService Failed : " & sendDetailNote
            ' The log receives the raw error text; the prefix is added to resultText only
            ' afterwards.
            WriteDataToLogFile(logText, resultText)
            RewardRedeemModule.SendDataToWebServiceViaPort(1)
            resultText = "SendPrepaidCardHistoryToHQViaClsWebService Failed : " & resultText
            Return False
        End If

        resultText = ""
        Return True

    End Function

End Module
